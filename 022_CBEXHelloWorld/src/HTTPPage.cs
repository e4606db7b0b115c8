/*
 * Builds a hello-world HTML page as one string for a single request. Init creates a new output
 * buffer, hands the incoming text to the request object and then calls InvokeRender. InvokeRender
 * puts the request and a label control into the buffer's shared control list. It then loads a
 * companion assembly from beside the running one, calls its OnInit with that list and then its
 * Page_Load. Only after that does it write the markup, so the label's text reflects whatever the
 * script did.
 */
using System;
using ZalsaNor;
using Controls;

namespace CB_EX_HelloWorld
{
	public class HTTPPage
	{
		private HTTPRequest Request = new HTTPRequest();
		private res_buffer Response;

		public string Init(string sin, string sout)
		{
			// A new buffer on each call keeps output from an earlier Init out of this result,
			// while the same Request object is reused.
			Response = new res_buffer();
			Request.SetupRequest(sin);   

			// render the page
			InvokeRender();
			return (Response.GetStream());
		}
		
		public void InvokeRender()
		{
			// Request goes in at index 0 and the label at index 1 of the list the script receives;
			// the name argument is not kept.
			Response.Advise("Request", Request);
			HtmlControl lblMessage_lbl = new HtmlControl();
			lblMessage_lbl.ControlText = "";
			Response.Advise("lblMessage_lbl", lblMessage_lbl);

			// Dynamically load and run CB script        
			string sdll = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + @"\HelloWorld_CB.dll";
			System.Reflection.Assembly MyAssembly = System.Reflection.Assembly.LoadFrom (sdll);
			Type MyType = MyAssembly.GetType ("HelloWorld.HelloWorld_CB");
			object MyTypeInstantiation = Activator.CreateInstance(MyType);
			System.Reflection.MethodInfo MyMethodInfo = MyType.GetMethod ("OnInit");
			System.Reflection.MethodInfo MyMethodInfo2 = MyType.GetMethod ("Page_Load");
			object[] param = new object[1];
			// The script gets the same list object, so it works on the very label instance
			// rendered below.
			param[0] = Response.GetCtlContainer();
			object result = MyMethodInfo.Invoke(MyTypeInstantiation, param);
			// Page_Load runs with no arguments and only after OnInit has received the controls.
			result = MyMethodInfo2.Invoke(MyTypeInstantiation, null);

			Response.Write("<HTML>\r\n");
			
			Response.Write("\t<HEAD>\r\n");
			Response.Write("\t\t<title>Hello World</title>\r\n");
			Response.Write("\t</HEAD>\r\n");
	
			Response.Write("\t<body>\r\n");
	
			Response.Write("\t\t<form id=\"Form1\" method=\"post\" runat=\"server\">\r\n");

			Response.Write("\t\t\t<TABLE id=\"maintable\" cellSpacing=\"0\" cellPadding=\"0\" width=\"600\" border=\"0\">\r\n");
	
			Response.Write("\t\t\t\t<TR>\r\n");
			Response.Write("\t\t\t\t\t<TD align=\"left\">\r\n");
			Response.Write("\t\t\t\t\t\t<h1>Hello World</h1>\r\n");
			Response.Write("\t\t\t\t\t\t<br>\r\n");			
			Response.Write("\t\t\t\t\t\tFirst Name: <input type=text name=firstname value=''>\r\n");
			Response.Write("\t\t\t\t\t\t<br>\r\n");			
			Response.Write("\t\t\t\t\t\tLast Name: <input type=text name=lastname value=''>\r\n");
			Response.Write("\t\t\t\t\t\t<br>\r\n");			
			Response.Write("\t\t\t\t\t\t<input type=Submit value=Submit>\r\n");
			Response.Write("\t\t\t\t\t\t<br><br>\r\n");			
			Response.Write("\t\t\t\t\t");

			// Rendered after both script calls so their changes to the label appear in the page.
			Response.Write(lblMessage_lbl.RenderControl());
			
			Response.Write("\t\t\t\t</TD>\r\n");
			Response.Write("\t\t\t\t</TR>\r\n");
			Response.Write("\t\t\t</TABLE>\r\n");
			
			Response.Write("\t\t</form>\r\n");
			
			Response.Write("\t</body>\r\n");
			Response.Write("</HTML>\r\n");
		}
	}
}
