using System;
using System.Net.Sockets;
using System.Text;
using System.IO;
using System.Diagnostics;
using System.Runtime.Remoting;
using System.Reflection;

namespace bradara
{
	public class WorkerThread
	{
		public static string HttpdVersion = "bradara 0.3";
		private TcpClient client;
		private string physicalDirectory;
		private System.AsyncCallback GetMsgCallback;
		private MemoryStream memStream = new MemoryStream();

		private byte [] recByte = new byte [1048576];

		//creates new Client
		public WorkerThread(TcpClient client,string physicalDirectory)
		{	
			Debug.WriteLine("Client class constructor reached.");
			this.physicalDirectory = physicalDirectory;
			this.client = client;
			GetMsgCallback = new AsyncCallback (GetMessage);
			Run();
		}	
		
		internal void Run()
		{
			NetworkStream nStream = client.GetStream();
			nStream.BeginRead(recByte,0,1048576,GetMsgCallback,null);
		}
		
		// Receive a message from client a process it;
		public void GetMessage(IAsyncResult ar)
		{
			int bytesRead = 0;
			
			try
			{	
				NetworkStream nStream = client.GetStream();
				bytesRead = nStream.EndRead(ar);
				if(bytesRead < 1)
				{
					client.Close();
					return;
				}
				else
				{
					StringBuilder sb = new StringBuilder();
					int i;
					for (i = 0; i < bytesRead; i++)
					{
						sb.Append(Convert.ToChar(recByte[i]));
						// writes the byte to memory stream
						memStream.WriteByte(recByte[i]);
					}
					int contentLength = getContentLength(Encoding.ASCII.GetString(memStream.ToArray(),0,Convert.ToInt32(memStream.Length)));
					string message =Encoding.ASCII.GetString(memStream.ToArray(),0,Convert.ToInt32(memStream.Length));
					if((contentLength == 0) && (message.IndexOf("\r\n\r\n")) > 0)
					{
						//creates a new clean memory stream
						memStream = new MemoryStream();
					
						ProcessMessage(message);
						// reinitializing the recByte array to accept the incoming GET requests 
						recByte = new byte[1048576];
					}
					else if((contentLength > 0) && gotContent(contentLength, message))
					{			
						//creates a new clean memory stream
						memStream = new MemoryStream();

						ProcessMessage(message);
						// reinitializing the recByte array to accept the incoming GET requests 
						recByte = new byte[1048576];
					}
				}
				//listen for more data
				nStream.BeginRead(recByte, 0 , 1048576, GetMsgCallback,null);

			}
			catch(Exception exception)
			{
				client.Close();
			}	
		}


		//processes request
		public void ProcessMessage(string buffer)
		{
			// the request's HTTP version, also for an answer to a request that fails
			string httpver = "HTTP/1.1";

			//processMessage now does all of the work instead of getMessage
			try
			{			
				// Need to handle GET and POST seperately 
				// if it is a POST Request, then need to read it in the form that it is supposed to be
				// i also have to fetch the query string along with the post query.
				// finally modifing the buffer so that we are left with the pure http request.
				int index=0;

				string phyloc = "";
				string filename="";
				int methodLength = 3;
	
                string queryString ="";

				bool staticfile = false;

					
				// processing POST and GET Requests
				if(buffer.Substring(0,4) == "POST")
				{	
					// returns the query string of the address joined with the posted one
					queryString = QueryStringProcess(buffer);
					queryString = QueryPostStringReturnSingle(queryString, ProcessPost(buffer));
					buffer = QueryStringCut(buffer);
					methodLength = 4;

				};
				if(buffer.Substring(0,3) == "GET")
				{
					// extracts the query string from the http request 
					queryString = QueryStringProcess(buffer);
					// returns the buffer back to us without the query string
					buffer = QueryStringCut(buffer);
					methodLength = 3;
				};

				index = buffer.IndexOf("HTTP",1);
				httpver = buffer.Substring(index,8);
				
				phyloc = buffer.Substring(0,index-1);

				phyloc.Replace("\\",@"/");
                
				// (indexOf "." <1) and doesn't end with "/" then add "/"
                if ((phyloc.IndexOf(".") < 1) && (!phyloc.EndsWith("/")))
                {
                    phyloc += "/";
                };
				index = phyloc.LastIndexOf("/")+1;
				filename = phyloc.Substring(index);
                // The filename was empty, and so we need to coerce it to default.htm
                if (filename == "")
                {
                    filename = "default.htm";
                };

                // So, this is based on file extensions. We check for a .pwh extension
                // complilable (e.g. dynamicly loadable). 
                if (filename.EndsWith(".pwh"))
                {
                    staticfile = false;
                }
                else
                    staticfile = true;

				// should be a GET Request for a file
				phyloc = phyloc.Substring(phyloc.IndexOf("/"),phyloc.LastIndexOf("/")-methodLength);

				// This is important - it's reversing the slashes.
				phyloc = phyloc.Replace("/","\\");
				// the server's folder, unless it was started with another physical directory
				string loc = physicalDirectory != "" ? physicalDirectory : System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);

				Resource resourceObj = new Resource(physicalDirectory+phyloc,filename);
				
				resourceObj.setQueryData(queryString);
				if(staticfile == true)
				{
					FileStream fs;
					string filePath;
					if(phyloc.Equals(""))
						filePath = @loc+"\\"+filename;
					else
						filePath = loc+phyloc+filename;
					if(!IsInsideFolder(loc, filePath))
						throw new UnauthorizedAccessException();
					fs = new FileStream(filePath, FileMode.Open, FileAccess.Read);
					BinaryReader reader = new BinaryReader(fs);
					byte[] buf = reader.ReadBytes(Convert.ToInt32(fs.Length));
					reader.Close();
					SendToBrowser(httpver,resourceObj.getMimeType(),buf.Length,"200 OK",buf);
				}
				else
				{
					string pagename = "";
                    int sep = filename.IndexOf(".pwh");
                    pagename = filename.Substring(0,sep);

					string classLocation = @loc+"\\"+@phyloc.Remove(0,1)+"CB_EX_"+@pagename+".dll";
					string namespacetry = "CB_EX_"+pagename;
					if(!IsInsideFolder(loc, classLocation))
						throw new UnauthorizedAccessException();
					Assembly asm = null;
					try {
						asm = Assembly.LoadFrom(classLocation);
					} 
					catch(FileNotFoundException exception) {
					}
					try
					{
					
						Type type = asm.GetType(namespacetry+".HTTPPage");
						Object o = Activator.CreateInstance(type);
						// using reflection to access the init function inside the dynamically assembled assembly
						MethodInfo methInfo = type.GetMethod("Init");
						object[] methInfoParams = new object[2];
						// passing the query string as the first parameter to the Init function
						methInfoParams[0] = queryString;
						// passing the entire http request as the second parameter to the Init function
						methInfoParams[1] = buffer;
						Object pageText = methInfo.Invoke(o,methInfoParams);
						// Needs to read the bytes that were returned from the Init function and displays them in the browser window
						// by sending them to the Send to Browser Functions.
						// need to convert it ot a byte array.
                        //UTF8 handling of the buffer to buf (string to bytearray) conversion
						byte[] buf = System.Text.Encoding.UTF8.GetBytes(pageText.ToString());
                        SendToBrowser(httpver,resourceObj.getMimeType(),buf.Length,"200 OK",buf);

					}
					catch(Exception exception)
					{
						// a page without its assembly is not found; one that fails is an error
						string status = asm == null ? "404 Not Found" : "500 Internal Server Error";
						byte[] buf = System.Text.Encoding.UTF8.GetBytes(status);
						SendToBrowser(httpver,"text/html",buf.Length,status,buf);
					}
				}
			}
			catch(Exception exception)
			{
				// a file that is missing, or outside the server's folder, is not found
				byte[] buf = System.Text.Encoding.UTF8.GetBytes("404 Not Found");
				SendToBrowser(httpver,"text/html",buf.Length,"404 Not Found",buf);
			}
		}
		//checks that a path resolves to a location within the given folder
		private static bool IsInsideFolder(string baseFolder, string path)
		{
			string root = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
			return Path.GetFullPath(path).StartsWith(root, StringComparison.OrdinalIgnoreCase);
		}
		//checks if whole message has been recieved
		public bool gotContent(int contentLength, string message)
		{
			if (message.IndexOf("\r\n\r\n") > 0)
			{
				int index = message.IndexOf("\r\n\r\n")+4;
				//message has all content
				if(message.Length - contentLength == index)
					return true;
				else
					return false;
			}
			else
				return false;
		}
		//returns the content length of the POST request + header
		public int getContentLength(string message)
		{
			//check if the message has content length header
			if (message.IndexOf("Content-Length:") > 0)
			{
				StringReader sR = new StringReader(message);
				string con="";
				int length;

				con = sR.ReadLine();
				//if we passed all horders and havent got the content length.
				while(con != null && !con.StartsWith("Content-Length:"))
					con = sR.ReadLine();
				if(con == null)
					return 0;
				length = Int32.Parse(con.Substring(15,(con.Length-15)).Trim());
				return length;
			}
			else
				return 0;
		}
		//processes POST request
		public string ProcessPost(string post)
		{
			StringReader sR = new StringReader(post);
			string con="";
			int length;
			con = sR.ReadLine();
			//if we passed all horders and havent got the content length.
			while(con != null && !con.StartsWith("Content-Length:"))
				con = sR.ReadLine();		
			length = Int32.Parse(con.Substring(15,(con.Length-15)).Trim());
			int start = post.IndexOf("\r\n\r\n",0,post.Length) ;
			return post.Substring(start+4, length);			
		}
		//removes query string query from GET request
		public string QueryStringCut(string query)
		{
			StringReader sR = new StringReader(query);
			string buffer = sR.ReadLine();
			if(buffer.IndexOf("?") > 0)
			{
				string newBuffer = buffer.Substring(0,buffer.IndexOf("?"));
				int index = buffer.IndexOf("HTTP",1);
				newBuffer =  newBuffer + " " +buffer.Substring(index,8);
				return newBuffer;
			}
			else
				return query;

		}
		//Separates the Query String from the GET request.
		//Use the QueryStringCut method to cut the query string
		public string QueryStringProcess(string query)
		{
			StringReader sR = new StringReader(query);
			string buffer = sR.ReadLine();
			if(buffer.IndexOf("?") > 0)
			{
				string queryString = buffer.Substring(query.IndexOf("?")+1,buffer.IndexOf("HTTP")- buffer.IndexOf("?")-1);
				return queryString.Trim();
			}
			else
				return "";
		}
		//processes query strings from Get and POST requests
		public string QueryPostStringReturnSingle(string querystring, string post)
		{
			//check for given strings
			if(post == null || post == "")
				return querystring;
			if(querystring == null || querystring == "")
				return post;
			else
			{
				//grab the query string data
				string [] gets = querystring.Split(new Char [] {'&'});
				//grab the query string data
				string [] posts = post.Split(new Char [] {'&'});
				//grab the query string data
				string [] getnames = querystring.Split(new Char [] {'&'});
				//grab the atribute of the query string data
				string [] postnames = post.Split(new Char [] {'&'});
				
				string returnString = post;
				bool flag = false;
				//rip off the values of the attributes
				for(int i = 0 ; i < gets.Length; i++)
					getnames[i] = gets[i].Substring(0,gets[i].IndexOf("="));
				for(int i = 0; i < posts.Length ; i++)
					postnames[i] = posts[i].Substring(0,posts[i].IndexOf("="));
				//compare the attributes of the query string
				for(int i = 0 ; i < getnames.Length; i++)
				{
					flag = false;
					for(int j = 0; j < postnames.Length; j++)
					{
						if(getnames[i] == postnames[j])
							flag = true;
					}
					//append no matches to the query string
					if(!flag)
						returnString = returnString+"&"+ gets[i].ToString();
				}
				//return the query string
				return returnString;
			}
		}
		//sends response and data back to browser
		public void SendToBrowser(string httpver, string mimeheader,  long totalbytes, string statuscode, byte[] buf)
		{
			try
			{
				string sBuffer = "";

				if (mimeheader.Length == 0) 
                {
					mimeheader = "text/html";  // Default Mime Type is text/html
				}

				sBuffer = sBuffer + httpver + " " + statuscode + "\r\n";
				sBuffer = sBuffer + "Server: " + HttpdVersion + "\r\n";
				sBuffer = sBuffer + "Content-Type: " + mimeheader + "\r\n";
				sBuffer = sBuffer + "Accept-Ranges: bytes\r\n";
				sBuffer = sBuffer + "Content-Length: " + totalbytes +"\r\n\r\n";


				byte [] sendData;
				sendData = Encoding.UTF8.GetBytes(sBuffer);
				NetworkStream nstream = client.GetStream();
				nstream.Write(sendData, 0, sendData.Length);
				nstream.Write(buf, 0, buf.Length);
				// if HTTP/1.0, close connection
				if (httpver == "HTTP/1.0")
				{
					nstream.Flush();
					nstream.Close();
					client.Close();
				}
			}
			catch(Exception exception)
			{

			}
		}
	}
}
