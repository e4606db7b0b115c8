using System;
using System.ComponentModel;
using System.Web;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace SOAPCalculatorServer
{
	[System.Web.Services.WebService(Namespace="http://tempuri.org/")]
	public class SOAPCalculator : System.Web.Services.WebService
	{
		public SOAPCalculator()
		{
			//CODEGEN: This call is required by the ASP.NET Web Services Designer
			InitializeComponent();
		}

		#region Component Designer generated code
		
		//Required by the Web Services Designer 
		private IContainer components = null;
				
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
		}

		/// <summary>
		///		Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);		
		}
		
		#endregion

		/// <summary>
		/// Each arithmetic method caches its response for 60 seconds per argument set. Overflow
		/// throws OverflowException and is not wrapped.
		/// </summary>
		[WebMethod(Description="Add two values.",
			CacheDuration=60)]
		public int Add(int intA, int intB)
		{
			return checked(intA + intB);
		}

		[WebMethod(Description="Subtract one value from another.",
			CacheDuration=60)]
		public int Subtract(int intA, int intB)
		{
			return checked(intA - intB);
		}

		[WebMethod(Description="Multiply two values.",
			CacheDuration=60)]
		public int Multiply(int intA, int intB)
		{
			return checked(intA * intB);
		}

		[WebMethod(Description="Divide one value by another.",
				CacheDuration=60)]
		public int Divide(int intA, int intB)
		{
			// Rounding is to even at midpoints, so 5/2 gives 2 and 7/2 gives 4. A zero divisor
			// yields infinity or NaN, and int.MinValue / -1 yields 2147483648; the checked cast
			// throws OverflowException for all of these.
			return checked((int)Math.Round(((double)intA / intB)));
		}


		/// <summary>
		/// Caching is off so every call really waits the full duration.
		/// </summary>
		[WebMethod(Description="A lengthy calculation taking 30 seconds, for demonstration of the asynchronous nature of WSE.",
			CacheDuration=0)]
		public int LengthyCalculation(int intA, int intB)
		{
			double SLEEP_SECONDS = 30;

			// Blocks the request thread for 30000 ms.
			System.Threading.Thread.Sleep(checked((int)Math.Round(SLEEP_SECONDS * 1000)));
			// Result is (a + b) * a, so 2 and 3 give 10. It is overflow-checked like the other
			// methods.
			return checked((intA + intB) * intA);

		}

	}
}
