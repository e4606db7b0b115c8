/*
 * Gathers page output by appending each written string to one growing string. It also keeps an
 * ordered list of the objects passed to Advise, which the page hands to the loaded script.
 */
using System;
using System.Collections;

namespace CB_EX_HelloWorld
{
	public class res_buffer
	{
		private string s_all = "";
		private ArrayList ctlContainer = new ArrayList();

		public void Write(string s) => s_all += s;
		public string GetStream() => s_all;
		
		public string ctlVal(string s_in, string s_ctlID) {
			int index = s_in.IndexOf(s_ctlID, 0);
			if (index != -1) return s_in.Substring(index, s_ctlID.Length + 1);
			else return null;
		}
		
		public void Advise(string s_ctl, object o) => ctlContainer.Add(o);
		public string UnAdvise(object o) { return null; }

		public ArrayList GetCtlContainer() => ctlContainer;
	}
}
