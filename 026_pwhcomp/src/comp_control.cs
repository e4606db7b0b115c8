/*
 * Both methods read the body of one PWH tag: the tag name runs up to the first space, and the
 * attributes run from there to the first '>', parsed as key=value pairs. For an HTMLCTRL tag,
 * HandleControlBuilderTag returns code that declares and registers an ID_lbl HtmlControl, and
 * compiler_generatecode returns a write of that control's render. Any other tag text comes back
 * unchanged. The caller puts the declarations ahead of the inline render calls, so each variable
 * exists before it is used.
 */
using System;
using System.CodeDom;
using System.Collections.Specialized;

namespace pwhcomp
{
	public class comp_control
	{
		public string HandleControlBuilderTag(string cd_txt){ 
			string gen_code = cd_txt;
			// With no space in the text, IndexOf gives -1 and Substring(0, -1) throws.
			int index = cd_txt.IndexOf(" ", 0, cd_txt.Length);
			string tag = cd_txt.Substring(0, index);
			int start_attr = index + 1;
			int end_attr = cd_txt.IndexOf(">", start_attr);
			bool eob = false;
			string attrs = cd_txt.Substring(start_attr, end_attr-start_attr);
			NameValueCollection attrbutes = new NameValueCollection();
			string[] attrlist = attrs.Split(' ');
			string[] li = attrs.Split('=');
			bool got_key = false;
			string tmpKey = "";
			string tmpValue = "";
			// got_key alternates across every '='-split piece, so `ID="a" value="b"` yields ID=a
			// and value=b. An attribute without '=' shifts every later pairing.
			foreach(string s in attrlist){
				li = (s).Split('=');
				foreach(string x in li){
					if(!got_key){
						tmpKey = x.Trim();
						got_key = true;
					}
					else{
						tmpValue = x.Replace('"', ' ');
						tmpValue = tmpValue.Trim();
						got_key = false;
						attrbutes.Add(tmpKey, tmpValue);
					}
				}
			}
			
			if(tag == "HTMLCTRL"){

				// The text between the first '>' and "</PWH>" overrides the value attribute when
				// it is non-empty: `HTMLCTRL ID="x">Hi</PWH>` gives value Hi.
				String dflt_value = cd_txt.Substring(end_attr+1, cd_txt.IndexOf("</PWH>")-(end_attr+1));
				if(dflt_value.Length > 0)
					attrbutes["value"] = dflt_value;

				gen_code = "\r\nHtmlControl " + attrbutes["ID"] + "_lbl = new HtmlControl(); \r\n" +
						attrbutes["ID"] + "_lbl.ControlText=\"" + attrbutes["value"] + "\";\r\n" + 
						"\r\nResponse.Advise(\""+attrbutes["ID"] + "_lbl\","+attrbutes["ID"]+"_lbl);\r\n";
			}

			return(gen_code);
		}
		public string compiler_generatecode(string cd_txt){

			string gen_code = cd_txt;
			int index = cd_txt.IndexOf(" ", 0, cd_txt.Length);
			string tag = cd_txt.Substring(0, index);
			int start_attr = index + 1;
			int end_attr = cd_txt.IndexOf(">", start_attr);
			bool eob = false;
			string attrs = cd_txt.Substring(start_attr, end_attr-start_attr);
			NameValueCollection attrbutes = new NameValueCollection();
			string[] attrlist = attrs.Split(' ');
			string[] li = attrs.Split('=');
			bool got_key = false;
			string tmpKey = "";
			string tmpValue = "";
			foreach(string s in attrlist){
				li = (s).Split('=');
				foreach(string x in li){
					if(!got_key){
						tmpKey = x.Trim();
						got_key = true;
					}
					else{
						tmpValue = x.Replace('"', ' ');
						tmpValue = tmpValue.Trim();
						got_key = false;
						attrbutes.Add(tmpKey, tmpValue);
					}
				}
			}
			
			if(tag == "HTMLCTRL"){
				String dflt_value = cd_txt.Substring(end_attr+1, cd_txt.IndexOf("</PWH>")-(end_attr+1));
				if(dflt_value.Length > 0)
					attrbutes["value"] = dflt_value;

				// Only the render call is emitted here, so x_lbl must already have been declared
				// by HandleControlBuilderTag's output.
				gen_code = "\r\nResponse.Write (" + attrbutes["ID"] + "_lbl.RenderControl());\r\n";
			}

			return(gen_code);
		}
	}

}
