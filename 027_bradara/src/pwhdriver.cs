using System;
using System.Net.Sockets;
using System.Text;
using System.Runtime.Remoting;
using System.Threading;


namespace bradara
{
	class pwhdriver
	{
		public pwhdriver()
		{
			
		}
		
		public class Server : MarshalByRefObject
		{
			private TcpListener serverListener;
			private int port;
			private TcpClient client;
            string physicalDirectory;

			public Server()
			{

			}
			//creates and starts thread for listerner
			public void start(int port, string physicalDirectory)
			{
				this.port = port;
				this.physicalDirectory = physicalDirectory;
				Thread t = new Thread(new ThreadStart(this.startListen));
				t.Start();
			}
			//starts listening for the clients
			public void startListen()
			{
				try
				{
					serverListener = new TcpListener(port);
					serverListener.Start();
					while (true)
					{
						//blocks until a client has connected to the server
						client = serverListener.AcceptTcpClient();
						ProcessRequest(client);
					}
				}
				catch
				{
					serverListener.Stop();
				}
			}
			//process request recieved from client
            public void ProcessRequest(TcpClient client)
			{
				//handle client
                try
                {
                    WorkerThread clientStart = new WorkerThread(client, physicalDirectory);
                }
                catch (Exception)
                { client.Close(); }
			}
            public static string ByteToString(byte[] array)
            {
                string temp = "";
                for (int i = 0; i < array.Length; i++)
                {
                    char tempChar = (char)array[i];
                    //stops adding char when it hits the end
                    if (array[i] == 0)
                        return temp;
                    temp += tempChar;
                }
                return temp;
            }
            //convert string to byte array
            public static byte[] StringToByte(string array)
            {
                return Encoding.ASCII.GetBytes(array);
            }
            //shutdown method for the web server
            public static void exit()
            {
                System.Environment.Exit(0);
            }

			public static void Main(string[] args)
			{
                string physicalDirectory = "";
                int port = 8080;
                Server server = new Server();
                server.start(port, physicalDirectory);
			}
		}
	}
}
