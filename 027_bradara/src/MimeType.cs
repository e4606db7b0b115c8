namespace bradara
{
	public class MimeType
	{
		//finds the proper mime type based on extension
		public static string getMimeType(string extension)
		{
			if (extension == ".gif")
				return "image/gif";
			else if (extension == ".jpg")
				return "image/jpeg";
			else
				//default mimetype
				return "text/html";
		}
	}
}
