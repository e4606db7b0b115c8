/*
 * Collects page output as one growing string and keeps controls in a list in the order Advise adds
 * them; GetCtlContainer hands out that same list.
 */
namespace CB_EX_signup {
	public class res_buffer {
		public void Write(string s) => s_all += s;
		public string GetStream() => s_all;
		public string ctlVal(string s_in, string s_ctlID) {
			int index = s_in.IndexOf(s_ctlID, 0);
			if (index != -1) return s_in.Substring(index, s_ctlID.Length + 1);
			else return null;
		}
		public void Advise(string s_ctl, object o) => ctlContainer.Add(o);
		public string UnAdvise(object o) => null;
		public System.Collections.ArrayList GetCtlContainer() => ctlContainer;
		private string s_all = "";
		private System.Collections.ArrayList ctlContainer = new System.Collections.ArrayList();
	}
}
