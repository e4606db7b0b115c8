using System;

namespace bradara
{
	public class Resource : MarshalByRefObject
	{
		private string filename;
		private string extension;
		private string mimetype;
		private string physicalLocation;
		private string queryData;
		//creates new Resource object
		//physicalLocation - physical location of resource
		//filename - name of the file
		public Resource(string physicalLocation,string filename)
		{
			this.filename = filename;
			extension = filename.Substring(filename.IndexOf("."),filename.Length-filename.IndexOf("."));
			mimetype = MimeType.getMimeType(extension);
			this.physicalLocation = physicalLocation;
		}
		//returns mime type
		public string getMimeType()
		{
			return mimetype;
		}
		//return filename of resource
		public string getFilename()
		{
			return filename;
		}
		//returns physicalLocation of resource
		public string getPhysicalLocation()
		{
			return physicalLocation;	
						
		}
		//return file extension
		public string getExtension()
		{
			return extension;
		}
		//check if it is a dynamic or static file
		//check is file extension is dynamic or static
		public bool requiresPreProcessing()
		{
			if (getExtension() == ".aspx" || getExtension() == ".asp" || getExtension() == ".html" || getExtension() == ".htm")
				return true;
			else
				return false;

		}	
		//returns query string data
		public string getQueryData()
		{
			return queryData;
		}
		// sets query string data
		public void setQueryData(String data)
		{
			queryData = data;
		}

	}
}
