/*
 * Init loads the query text into the request, runs the render step against a fresh res_buffer and
 * returns all text written to it; res_buffer also keeps each object passed to Advise in order.
 */
using System;
using System.Collections;
using System.Reflection;
using ZalsaNor;
using Controls;

namespace CB_EX_%%PWH_PAGE%%
{
	public class HTTPPage
	{
		private HTTPRequest Request = new HTTPRequest();
		private res_buffer Response;

		public string Init(string sin, string sout)
		{
			Response = new res_buffer();
			Request.SetupRequest(sin);

			// render the page
			InvokeRender();
			return (Response.GetStream());
		}

		public void InvokeRender()
		{
			// The request is always first in the container the code-behind receives.
			Response.Advise("Request", Request);
%%START%%
		}
	}

	public class res_buffer
	{
		private string s_all = "";
		private ArrayList ctlContainer = new ArrayList();

		public void Write(string s) => s_all += s;
		public string GetStream() => s_all;

		public string ctlVal(string s_in, string s_ctlID) {
			int index = s_in.IndexOf(s_ctlID, 0);
			// Returns the id plus the one character after it, so "x lbl1=" with id "lbl1" gives
			// "lbl1=".
			if (index != -1) return s_in.Substring(index, s_ctlID.Length + 1);
			else return null;
		}

		public void Advise(string s_ctl, object o) => ctlContainer.Add(o);
		public string UnAdvise(object o) { return null; }

		public ArrayList GetCtlContainer() => ctlContainer;
	}
}
