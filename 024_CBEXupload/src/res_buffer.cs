/*
 * Collects page output by appending strings, and keeps every object passed to Advise in an
 * ArrayList, in call order, for callers to hand on.
 */
using System;
namespace CB_EX_upload
{
    public class res_buffer
    {
        public void Write(string s)
        {
            s_all += s;
        }
        public string GetStream()
        {
            return s_all;
        }
        public string ctlVal(string s_in, string s_ctlID)
        {
            int i = s_in.IndexOf(s_ctlID, 0);
            // Returns the match plus one following character; for example s_in "x=lbl1y" with id
            // "lbl1" gives index 2 and "lbl1y".
            if(i != -1)
                return s_in.Substring(i, s_ctlID.Length + 1);
            else
                return null;
        }
        public void Advise(string s_ctl, object o)
        {
            ctlContainer.Add(o);
        }
        public string UnAdvise(object o)
        {
            return null;
        }
        public System.Collections.ArrayList GetCtlContainer()
        {
            return ctlContainer;
        }
        private string s_all = "";
        private System.Collections.ArrayList ctlContainer = new System.Collections.ArrayList();
    }
}
