/*
 * Code-behind for a signup page. OnInit must run before Page_Load, because it fills the two fields
 * that Page_Load reads: slot 0 of the container is the request and slot 1 is the message label.
 * Page_Load shows a prompt until a first name is posted. Once one is, it reads the rest of the
 * form fields, loads MZ_BusObjects.dll from the folder of the running assembly, and calls
 * MZ_Util.AddProspect through reflection. The label then reports success, with the names
 * HTML-encoded, or failure.
 */
using System;
using ZalsaNor; //added for parsing input from the form

namespace FenriVex.PPC.WebPages
{
	public class Signup_CB
	{
		
		//Addded in Login class to this web page's code behind
		//Remember to declare these vars as protected so can modify 
		protected Controls.HtmlControl lblMessage;
		protected ZalsaNor.HTTPRequest Request ;

		public Signup_CB()
		{
		}
		
		public void OnInit(System.Collections.ArrayList CtlContainer)
		{
			//First item/var added in is always the form's request object
			Request = (ZalsaNor.HTTPRequest)CtlContainer[0];

			// Added in CtlContainer for this web page 
			lblMessage = (Controls.HtmlControl)CtlContainer[1];
		}

		public void Page_Load()
		{
			string name;
			name = Request.Form("firstname");
			// A missing field and an empty one both count as "no submission", so either case takes
			// the prompt branch.
			if (name == null) name = "";

			if (name == "")
			{
				lblMessage.ControlText = "Enter information:";
			}
			else
			{
				string lastname;
				lastname = Request.Form("lastname");

				string firstname;
				// This reads the same field as name above, so the two values are always equal.
				firstname = Request.Form("firstname");

				string middleinitial;
				middleinitial = Request.Form("middleinitial");  
 
				string address;
				address = Request.Form("address");

				string apartment;
				apartment = Request.Form("apartment");

				string city;
				city = Request.Form("city");
            
				string state;
				state = Request.Form("state");            
  
				string zip;
				zip = Request.Form("zip");            
   
				string country;
				country = Request.Form("country");            
    
				string daytimephone;
				daytimephone = Request.Form("daytimephone");            

				string emailaddress;
				emailaddress = Request.Form("emailaddress");            
            
				string giftamount;
				giftamount = Request.Form("giftamount");            
             
				string creditcard;
				creditcard = Request.Form("creditcard");            
 
				string expdatemonth;
				expdatemonth = Request.Form("expdatemonth");            
                
				string expdateyear;
				expdateyear = Request.Form("expdateyear");    
            
				string accountnumber;
				accountnumber = Request.Form("accountnumber");            
                
				string datacomplete;
				datacomplete = Request.Form("datacomplete");            
                
				DateTime date_time_created;
				// Local server time, passed as the last argument to AddProspect.
				date_time_created = DateTime.Now;

				// MZ_BusObjects.dll is looked up in the same directory as this assembly.
				string dir = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);
				string dllpath = dir+ "\\MZ_BusObjects.dll";
				System.Reflection.Assembly assembly = System.Reflection.Assembly.LoadFrom (dllpath);
				System.Type _classtype = assembly.GetType("FenriVex.PPC.BusinessObjects.MZ_Util");
				object _classobject = Activator.CreateInstance(_classtype);
				System.Reflection.MethodInfo _myMethod = _classtype.GetMethod("AddProspect");
				// Invoke matches arguments by position only. This order and count must match
				// AddProspect's parameters exactly, or the call throws.
				object val = _myMethod.Invoke(_classobject, new object[] {firstname,lastname,middleinitial,address,apartment,city,state,zip,country,daytimephone,emailaddress,giftamount,creditcard,expdatemonth,expdateyear,accountnumber,datacomplete,date_time_created});
				// A boolean true becomes "True" through ToString. Any other result, including
				// false, shows the error message.
				if (val.ToString()=="True")
				{ 
					lblMessage.ControlText = "User "+HtmlEncode(firstname)+" "+HtmlEncode(lastname)+" added successfully." ;

				}
				else
				{ 
					lblMessage.ControlText = "Error adding prospect to database." ;
				}
			}
		} 

		/// <summary>
		/// "&amp;" is replaced first so the entities added by later replacements are not encoded
		/// again: "&lt;" becomes "&amp;lt;", not "&amp;amp;lt;". Null yields "".
		/// </summary>
		private static string HtmlEncode(string text)
		{
			if (text == null) return "";
			return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("\"", "&quot;").Replace("'", "&#39;");
		}
	}
}
