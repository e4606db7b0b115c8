/*
 * Builds the upload page's HTML for one request by pairing local label controls with an external
 * page class loaded at run time. Init replaces the output buffer, feeds the input to the request
 * object and runs InvokeRender. InvokeRender registers the request and three empty labels, loads
 * Upload_CB.dll, and calls the loaded type's OnInit with the registered controls and then its
 * Page_Load. Only after that does it write the fixed markup with each label's rendered text
 * between.
 */
using System;
using Controls;

namespace CB_EX_upload
{
	public class HTTPPage
	{
		/// <summary>
		/// Replaced with a fresh buffer on each Init, so output and registered controls never carry
		/// over between calls; it is null until Init runs, so InvokeRender must follow Init.
		/// </summary>
		private res_buffer Response;
		/// <summary>
		/// Created once with the page and reused; each Init passes its new input to SetupRequest.
		/// </summary>
		private ZalsaNor.HTTPRequest Request = new ZalsaNor.HTTPRequest();
		public string Init(string sin,string sout)
		{
			Response = new res_buffer();
			Request.SetupRequest(sin);
			InvokeRender();
			return Response.GetStream();
		}
		
		public void InvokeRender()
		{
			// Registration order fixes positions in the container the loaded page receives:
			// Request at index 0, then the new-records, connected and submit labels at 1 to 3.
			Response.Advise("Request", Request);
			Controls.HtmlControl lblNewRecords_lbl = new Controls.HtmlControl();
			lblNewRecords_lbl.ControlText = "";
			Response.Advise("lblNewRecords_lbl", lblNewRecords_lbl);
			Controls.HtmlControl lblConnected_lbl = new Controls.HtmlControl();
			lblConnected_lbl.ControlText = "";
			Response.Advise("lblConnected_lbl", lblConnected_lbl);
			Controls.HtmlControl lblSubmit_lbl = new Controls.HtmlControl();
			lblSubmit_lbl.ControlText = "";
			Response.Advise("lblSubmit_lbl", lblSubmit_lbl);
			// The module is expected beside this assembly.
			string p_dir = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
			string p_adr = p_dir + "\\" + "Upload_CB.dll";
			System.Reflection.Assembly assem = System.Reflection.Assembly.LoadFrom(p_adr);
			// The type is looked up by full name; GetType returns null when it is absent, and
			// CreateInstance then throws.
			Type page = assem.GetType("FenriVex.PPC.WebPages.Upload_CB");
			object o = System.Activator.CreateInstance(page);
			System.Reflection.MethodInfo minfo = page.GetMethod("OnInit");
			Object[] param;
			// OnInit gets the buffer's own ArrayList field, so it sees every control advised
			// above.
			param = new Object[] {Response.GetCtlContainer()};
			Object result = minfo.Invoke(o, param);
			System.Reflection.MethodInfo mi = page.GetMethod("Page_Load");
			// Page_Load is invoked with no arguments, after OnInit has received the controls.
			result = mi.Invoke(o, null);
			Response.Write("\r\n\r\n<HTML>\r\n<HEAD>\r\n<TITLE>MZ | Upload</TITLE>\r\n</HEAD>\r\n<BODY marginwidth=\"0\" marginheight=\"0\" topmargin=\"0\" leftmargin=\"0\" bgcolor=\"white\" TEXT=Black LINK=White ALINK=#BDB76B VLINK=White>\r\n<TABLE BORDER=\"0\" CELLPADDING=\"0\" CELLSPACING=\"0\" WIDTH=\"225\">\r\n<TR>\r\n<TD>\r\n<table border=0 cellpadding=0 cellspacing=0 width=225>\r\n<tr>\r\n<td bgcolor=#BDB76B colspan=4><font face=arial size=2 color=white>FenriVex</font></td>\r\n</tr>\r\n<tr>\r\n<td bgcolor=black align=left valign=bottom>\r\n<a target=_top href=default.htm><img border=0 src=images/btn_home.gif alt=Home></A><br>\r\n</td>\r\n<td bgcolor=black align=left valign=bottom>\r\n<a target=_top href=walks.htm><img border=0 src=images/btn_walks.gif alt=Walks></A><br>\r\n</td>\r\n<td bgcolor=black align=left valign=bottom>\r\n<a target=_top href=help.htm><img border=0 src=images/btn_help.gif alt=Help></A><br>\r\n</td>\r\n<td bgcolor=black align=left valign=bottom>\r\n<a target=_top href=signup.pwh><img border=0 src=images/btn_signup.gif alt=Signup></A><br>\r\n</td>\r\n</tr>\r\n<tr><td colspan=4><IMG BORDER=0 SRC=images/grayline.gif WIDTH=225 HEIGHT=1><BR></td></tr>\r\n</table>\r\n</TD>\r\n</TR>\r\n<TR>\r\n<TD BGCOLOR=\"White\" VALIGN=\"TOP\" ALIGN=\"LEFT\" WIDTH=\"225\">\r\n<FORM NAME=prospectform method=POST>\r\n\r\n<INPUT TYPE=hidden NAME=upload value=true>\r\n&nbsp;<BR><BR>\r");
			// Labels render only after both invoked methods return, so the markup shows their
			// ControlText at that point, not the empty strings set above.
			Response.Write(lblNewRecords_lbl.RenderControl());
			Response.Write("\n&nbsp;<BR><BR>\r");
			Response.Write(lblConnected_lbl.RenderControl());
			Response.Write("\n&nbsp;<BR><BR>\r");
			Response.Write(lblSubmit_lbl.RenderControl());
			Response.Write("\n</FORM>\r\n</TD>\r\n</TR>\r\n</TABLE>\r\n<table width=225 border=0 cellspacing=0 cellpadding=0><tr><td align=left><font face=arial size=1 color=black>&nbsp;<BR>&#169; 2003 </td></tr></table>\r\n</TD>\r\n</TR>\r\n</TABLE>\r\n</BODY>\r\n</HTML>\r\n");
		}
	}
}
