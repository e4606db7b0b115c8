/*
 * Greets a visitor on page load by reading first and last name from the posted form and writing a
 * prompt or an HTML-encoded greeting into a label; OnInit must run first.
 */
using System.Collections;
using System.Net;
using Controls;
using ZalsaNor;

namespace HelloWorld
{
  public class HelloWorld_CB
  {
    protected HtmlControl lblMessage;
	protected HTTPRequest Request;

    public HelloWorld_CB( )
    {
    }
    
    public void OnInit( ArrayList CtlContainer )
    {
	  // The order matters: the request must be at index 0 and the label at index 1.
	  Request = (HTTPRequest) CtlContainer[0];
      lblMessage = (HtmlControl) CtlContainer[1];  
    }
	
	public void Page_Load()
	{
	  string firstname = Request.Form("firstname");
	  string lastname = Request.Form("lastname");

	  if (firstname == null)
	  {
        lblMessage.ControlText = "Please enter your first and last name";
	  }
	  else
      {	  
	    lblMessage.ControlText = "Hello " + 
	      WebUtility.HtmlEncode(firstname) + " " + WebUtility.HtmlEncode(lastname) + "!!!!";
	  }
	}
  }
}
