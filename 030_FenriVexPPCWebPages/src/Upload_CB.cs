/*
 * Drives an upload page whose four objects are handed in by OnInit, so OnInit must run before
 * Page_Load. Page_Load loads a business-object assembly from the running assembly's folder and
 * calls its methods by reflection, each with no arguments. With no "upload" form value, it shows
 * the pending record count, the connection status and, only when connected, a submit button.
 * Otherwise it runs the upload and reports success or failure.
 */
using System;
using System.Collections;
using System.IO;
using System.Reflection;

using ZalsaNor;

namespace FenriVex.PPC.WebPages
{
public class Upload_CB
{
	protected Controls.HtmlControl lblNewRecords;
	protected Controls.HtmlControl lblConnected;
	protected Controls.HtmlControl lblSubmit;

	protected ZalsaNor.HTTPRequest Request;

	public Upload_CB()
	{
	}

	public void OnInit (ArrayList CtlContainer)
	{
		// Position matters: index 0 must be the request, and 1 to 3 the labels for new records,
		// connection and submit.
		Request = (ZalsaNor.HTTPRequest)CtlContainer[0];
		lblNewRecords = (Controls.HtmlControl)CtlContainer[1];
		lblConnected = (Controls.HtmlControl)CtlContainer[2];
		lblSubmit = (Controls.HtmlControl)CtlContainer[3];
	}

	public void Page_Load()
	{
		String sPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
        // The DLL must sit in the same folder as this assembly.
        String sName = sPath + "\\MZ_BusObjects.dll";
        Assembly oMZ_BusObjects = Assembly.LoadFrom(sName);
        Type oMZ_Util_cs = oMZ_BusObjects.GetType("FenriVex.PPC.BusinessObjects.MZ_Util");
        Object oMZ_Util = Activator.CreateInstance(oMZ_Util_cs);

		// Methods
		MethodInfo oCheckConnection = oMZ_Util_cs.GetMethod("CheckConnection");
		MethodInfo oCheckForChanges = oMZ_Util_cs.GetMethod("CheckForChanges");
		MethodInfo oAddProspectsToServer = oMZ_Util_cs.GetMethod("AddProspectsToServer");

		// One empty array serves all three calls, since none of them takes parameters.
		Object[] oParms = new object[0];

		Object newRecords;
		String sConnected;
		String sSubmit;

		String sUpload = Request.Form("upload");

		// A missing field is treated like an empty one, so both show the status view.
		if (sUpload == null)
			sUpload = "";


		if (sUpload == "")
		{

			newRecords = oCheckForChanges.Invoke(oMZ_Util, oParms);
			String sNewRecords = "There are " + newRecords.ToString() + " new records to upload to server.";

			// Reusing newRecords is harmless because the count text is already built.
			newRecords = oCheckConnection.Invoke(oMZ_Util, oParms);

			// Results are compared as text, so a boolean true, whose ToString gives "True", counts
			// as connected.
			if (newRecords.ToString()=="True")
			{
				sConnected = "You are currently connected to server.";
				sSubmit = "<INPUT TYPE=SUBMIT VALUE=Upload>";
			}
			else
			{
				sConnected = " You are not connected to server.";
				sSubmit = "Please connect to network...";
			}

			lblNewRecords.ControlText = sNewRecords;
			lblConnected.ControlText = sConnected;

			lblSubmit.ControlText = sSubmit;
		}
		else
		{
			newRecords = oAddProspectsToServer.Invoke(oMZ_Util, oParms);
			if (newRecords.ToString()=="True")
			    lblNewRecords.ControlText = "New prospects uploaded successfully.";
			else
				lblNewRecords.ControlText = "Error uploading prospects.";

			// Clearing these hides the status line and button after an upload attempt.
			lblConnected.ControlText="";
			lblSubmit.ControlText="";
		}
		
	}

}
}
