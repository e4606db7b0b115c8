/*
 * Builds one HTML signup page per call and returns it as a string. Init swaps in a fresh response
 * buffer, hands the raw request text to Request, then runs InvokeRender. InvokeRender adds Request
 * and an empty message label to the buffer's control list and loads a page class from a DLL beside
 * this assembly. It passes that list to the class's OnInit, then calls its Page_Load, then writes
 * static HTML around the label's rendered text. Order matters: controls must be added before
 * OnInit so the loaded class receives them, and the label is rendered only after both calls.
 */
using System;
using System.Reflection;
using ZalsaNor;
using Controls;

namespace CB_EX_signup {
	public class HTTPPage {
		/// <summary>
		/// Replaced on every Init, so text written for an earlier request never leaks into the next
		/// page.
		/// </summary>
		private res_buffer Response;
		/// <summary>
		/// Created once per HTTPPage and reused: each Init only calls SetupRequest on the same
		/// object.
		/// </summary>
		private HTTPRequest Request = new HTTPRequest();
		/// <summary>
		/// sin is the raw request text given to Request; the returned string is everything written
		/// to Response during InvokeRender.
		/// </summary>
		public string Init(string sin, string sout) {
			Response = new res_buffer();
			Request.SetupRequest(sin);
			InvokeRender();
			return Response.GetStream();
		}
		public void InvokeRender() {
			// Advise appends in call order, so Request is element 0 and lblMessage element 1 of
			// the list later passed to OnInit.
			Response.Advise("Request", Request);

			HtmlControl lblMessage = new HtmlControl();
			// Starts empty; whatever ControlText holds after OnInit and Page_Load is what gets
			// written into the page.
			lblMessage.ControlText = "";
			Response.Advise("lblMessage_lbl", lblMessage);

			// The folder comes from this assembly's Location, so Signup_CB.dll must be deployed
			// next to it.
			string assemblyFolder = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
			// Joined with a backslash rather than Path.Combine, so the path assumes a
			// Windows-style separator.
			string otherAssemblyPath = assemblyFolder + @"\Signup_CB.dll";
			Assembly asm = Assembly.LoadFrom(otherAssemblyPath);
			// GetType returns null when the full type name is not in the assembly, and
			// CreateInstance then throws ArgumentNullException.
			Type t = asm.GetType("FenriVex.PPC.WebPages.Signup_CB");
			object Signup_CBObj = Activator.CreateInstance(t);

			// Lookup is by name over public methods only; a missing method yields null and the
			// matching Invoke below throws NullReferenceException.
			System.Reflection.MethodInfo OnInitFunc = t.GetMethod("OnInit");
			System.Reflection.MethodInfo Page_Load = t.GetMethod("Page_Load");

			// OnInit takes exactly one argument: the buffer's own ArrayList, not a copy, so
			// anything the loaded class does to it acts on Response's list.
			System.Object[] parameters = new System.Object[1];
			parameters[0] = Response.GetCtlContainer();
			// Must run before Page_Load; an exception inside either call surfaces as
			// TargetInvocationException wrapping the real one.
			object result = OnInitFunc.Invoke(Signup_CBObj, parameters);
			// Null argument array is what Invoke expects for a parameterless method.
			result = Page_Load.Invoke(Signup_CBObj, null);

// Page header and client script: check_entry cancels submit when last or first name is empty or
// the middle initial is neither empty nor within the A–Z or a–z string range.
Response.Write(@"

<HTML>
<HEAD>
<TITLE>MZ | Signup</TITLE>
<SCRIPT LANGUAGE=JavaScript>
function check_entry(myform)
   {
   if (myform.lastname.value == """")
      {
      alert (""A lastname must be specified"")
      return false;
      }
   if (myform.firstname.value == """")
      {
      alert (""A firstname must be specified"")
      return false;
      }
   if (myform.middleinitial.value == """" || (myform.middleinitial.value >= ""A"" && myform.middleinitial.value <= ""Z"") || (myform.middleinitial.value >= ""a"" && myform.middleinitial.value <= ""z""))
      {
      }
   else
      {
      alert (""Invalid middle initial"")
      return false;
      }
   return true;
   }
function select_item(name, value)
   {
   this.name = name;
   this.value = value;
   }
function get_selection(select_object)
   {
   var contents = new select_item();
   for (var i=0; i < select_object.options.length; i++)
      if (select_object.options[i].selected == true)
         {
         contents.name = select_object.options[i].text;
         contents.value = select_object.options[i].value;
         }
   return contents;
   }
</SCRIPT>
</HEAD>
<BODY marginwidth=""0"" marginheight=""0"" topmargin=""0"" leftmargin=""0"" bgcolor=""white"" TEXT=Black LINK=White ALINK=#BDB76B VLINK=White>
<TABLE BORDER=""0"" CELLPADDING=""0"" CELLSPACING=""0"" WIDTH=""225"">
<TR>
<TD>
<table border=0 cellpadding=0 cellspacing=0 width=225>
<tr>
<td bgcolor=#BDB76B colspan=4><font face=arial size=2 color=white>FenriVex</font></td>
</tr>
<tr>
<td bgcolor=black align=left valign=bottom>
<a target=_top href=default.htm><img border=0 src=images/btn_home.gif alt=Home></A><br>
</td>
<td bgcolor=black align=left valign=bottom>
<a target=_top href=walks.htm><img border=0 src=images/btn_walks.gif alt=Walks></A><br>
</td>
<td bgcolor=black align=left valign=bottom>
<a target=_top href=help.htm><img border=0 src=images/btn_help.gif alt=Help></A><br>
</td>
<td bgcolor=black align=left valign=bottom>
<a target=_top href=signup.pwh><img border=0 src=images/btn_signup.gif alt=Signup></A><br>
</td>
</tr>
<tr><td colspan=4><IMG BORDER=0 SRC=images/grayline.gif WIDTH=225 HEIGHT=1><BR></td></tr>
</table>
</TD>
</TR>
<TR>
<TD BGCOLOR=""White"" VALIGN=""TOP"" ALIGN=""LEFT"" WIDTH=""225"">

&nbsp;<BR>" + "\r");
// Label output sits between the navigation header and the form, after the loaded page's methods
// have run.
Response.Write(lblMessage.RenderControl());

// No action attribute, so the form posts back to the current URL with hidden datacomplete=1; the
// Submit button returns check_entry's result, and false stops the post.
Response.Write("\n" + @"<TABLE WIDTH=225 BORDER=0 CELLSPACING=0 CELLPADDING=0><TR><TD VALIGN=TOP WIDTH=225 BGCOLOR=#BDB76B><FONT COLOR=White FACE=Arial SIZE=2>Signup</TD></TR></TABLE>

<!-- Start Form -->
<FORM NAME=prospectform method=POST>
<INPUT TYPE=hidden NAME=datacomplete value=1>
<TABLE BORDER=0 WIDTH=290 CELLSPACING=0 CELLPADDING=0>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Lastname *</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=lastname></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Firstname *</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=firstname></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Middle Initial</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=1 TYPE=Text NAME=middleinitial></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Address</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=address></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Apartment</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=apartment></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>City</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=city></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>State</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=state></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Zip</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=zip></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Country</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=country VALUE=USA></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Daytime Phone</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=daytimephone></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Email Address</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=emailaddress></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Gift Amount $</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=giftamount></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Credit Card</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top>
<SELECT WIDTH=30 NAME=creditcard>
<option value='American Express'>American Express</option>
<option value='Master Card'>Master Card</option>
<option value='Visa'>Visa</option>
</SELECT>
</TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Exp Date Month</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top>
<SELECT WIDTH=30 NAME=expdatemonth>
<option value=1>1</option>
<option value=2>2</option>
<option value=3>3</option>
<option value=4>4</option>
<option value=5>5</option>
<option value=6>6</option>
<option value=7>7</option>
<option value=8>8</option>
<option value=9>9</option>
<option value=10>10</option>
<option value=11>11</option>
<option value=12>12</option>
</SELECT>
</TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Exp Date Year</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top>
<SELECT WIDTH=30 NAME=expdateyear>
<option value=2003>2003</option>
<option value=2004>2004</option>
<option value=2005>2005</option>
<option value=2006>2006</option>
<option value=2007>2007</option>
<option value=2008>2008</option>
<option value=2009>2009</option>
<option value=2010>2010</option>
</SELECT>
</TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top><FONT SIZE=2 FACE=Arial COLOR=Black><STRONG>Account #</STRONG></FONT></TD>
<TD WIDTH=50% VALIGN=Top><INPUT SIZE=10 TYPE=Text NAME=accountnumber></TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top>
<FONT SIZE=1 FACE=Arial COLOR=Black><FONT SIZE=2 FACE=Arial COLOR=Black>&nbsp;
</TD>
<TD WIDTH=50% VALIGN=Top>
<FONT SIZE=1 FACE=Arial COLOR=Black><FONT SIZE=2 FACE=Arial COLOR=Black>&nbsp;
</TD>
</TR>
<TR>
<TD WIDTH=50% VALIGN=Top>
<INPUT TYPE=Submit VALUE=Submit onClick=""return check_entry(this.form);"">
</TD>
<TD WIDTH=50% VALIGN=Top>
<FONT SIZE=1 FACE=Arial COLOR=Black>* Mandatory<BR>
</TD>
</TR>
</TABLE>
</FORM>
<!-- End Form -->

</TD>
</TR>
</TABLE>
<table width=225 border=0 cellspacing=0 cellpadding=0><tr><td align=left><font face=arial size=1 color=black>&nbsp;<BR>&#169; 2003 </td></tr></table>
</TD>
</TR>
</TABLE>
</BODY>
</HTML>
");
		}
	}
}
