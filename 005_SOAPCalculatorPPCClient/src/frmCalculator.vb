Imports System.Xml

Partial Public Class frmCalculator

	''' <summary>
	''' This stays Nothing if loading the config fails. Each button handler then throws, and its own
	''' Catch shows the message.
	''' </summary>
	Private objSC As  SOAPCalculatorServer.SOAPCalculator	

	Public Shared Sub Main()
		Application.Run(New frmCalculator)
	End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

	Private Sub frmCalculator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' get the server URL from the root of a config file 
		' called config.xml in the same directory as this EXE 

		Dim xmlDoc As New XmlDocument
		Dim sPath As String
		Dim xmlNode As XmlNode
		Dim xmlNodeList As  XmlNodeList
		Dim sServerURL As  String 

		Try

			' Load the XML Document from the path set above
			sPath = "\Program Files\SOAPCalculatorPPCClient\config.xml"
			' A missing or malformed file throws here and skips the proxy creation below.
			xmlDoc.Load(sPath)

			' get all the nodes at the root/DocumentElement level 
			For Each xmlNode In xmlDoc.DocumentElement.ChildNodes

				' Does this is node the server URL value? 
				If xmlNode.Name = "URL" Then
					' It is, so save the URL for later 
					sServerURL = xmlNode.InnerText
				End If
			Next 

			' Creat a SOAPCalculator object 
			objSC = New  SOAPCalculatorServer.SOAPCalculator
			' Now Set the URL with the nodes value 
			objSC.Url = sServerURL


		Catch exp As Exception

			' Display any erros
			MsgBox(exp.Message)

		End Try


	End Sub


	Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
		' Simply exit the applicaiton 
		Application.Exit()
	End Sub
	Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

		Try

			' First ensure that the fields are valid, so it doesn't
			' waste a round trip to the server to see if the integers
			' are indeed integers! We have a validate procedure that
			' check the values in the edit boxes. If the values are
			' valid, the function will return true.

			' Notice how simple the call to the object's method looks...

			If ValidateFields() Then
				lblResult.Text = (objSC.Add(txtA.Text, txtB.Text))
			End If 

		Catch exp As Exception

			' Display exception message
			MsgBox(exp.Message)

		End Try

	End Sub

	Private Sub btnSubtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubtract.Click

		Try

			' First ensure that the fields are valid again, as
			' earlier mentioned
			If ValidateFields() Then
				lblResult.Text = (objSC.Subtract(txtA.Text, txtB.Text))
			End If 

		Catch exp As Exception

			' Display exception message
			MsgBox(exp.Message)

		End Try

	End Sub

	Private Sub btnMultiply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMultiply.Click

		Try

			' First ensure that the fields are valid again, as
			' earlier mentioned
			If ValidateFields() Then
				lblResult.Text = (objSC.Multiply(txtA.Text, txtB.Text))
			End If


		Catch exp As Exception

			' Display exception message
			MsgBox(exp.Message)

		End Try

	End Sub

	Private Sub btnDivide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDivide.Click

		Try

			' First ensure that the fields are valid again, as
			' earlier mentioned
			If ValidateFields() Then
				' Any fault the server raises, such as dividing by zero, arrives as an exception
				' and is shown by the Catch below.
				lblResult.Text = (objSC.Divide(txtA.Text, txtB.Text))
			End If 

		Catch exp As Exception

			' Display exception message
			MsgBox(exp.Message)

		End Try

	End Sub

	Private Sub btnSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSync.Click

		Try

			' First ensure that the fields are valid again, as
			' earlier mentioned
			If ValidateFields() Then

				lblStatus.Text = "Perform Lengthy Calcuation..." & CStr(Now)
				' This blocks the UI thread until the server answers, so the first status text may
				' never be painted.
				lblResult.Text = (objSC.LengthyCalculation(txtA.Text, txtB.Text))
				lblStatus.Text = "Lengthy Calculation Complete..." & CStr(Now)
			End If 

		Catch exp As Exception

			' Display exception message
			MsgBox(exp.Message)

		End Try

	End Sub

	Private Sub btnAsync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAsync.Click

		Dim ar As  IAsyncResult

		Try
			' First ensure that the fields are valid again, as
			' earlier mentioned
			If ValidateFields() Then

				lblStatus.Text = "Perform Lengthy Calculation..." & CStr(Now)

				' Notice the Synchronous and Asynchronous method calls will
				' have the same name, but the Aysynchronous method calls
				' will have "Begin" and "End" in the first and last words
				' of the method name. In this case the methods will be
				' "BeginLengthyCalculation" and "EndLengthyCalculation".
				' This is done automatically by the WebService proxy
				' generator.

				' First disable the navigation buttons to disable async
				' operations
				Me.btnSync.Enabled = False
				' Both lengthy-calculation buttons stay disabled until the callback's Finally
				' block runs (or the call fails to start), so only one background call is ever in
				' flight.
				Me.btnAsync.Enabled = False

				' pass delegate (LengthyCalculationCallback)
				ar = Me.objSC.BeginLengthyCalculation(txtA.Text, txtB.Text, New AsyncCallback(AddressOf LengthyCalculationCallback), Nothing)

				' When the BeginLengthyCalculation method is called the client
				' continues processing at the next line below without
				' waiting for the BeginLengthyCalculation method to
				' return. The LengthyCalculationCallback code is executed
				' asynchronously and will enable the buttons on this form
				' And we will get the result to the user.

				' we can notify our user that we are busy on the
				' servers processing

				lblStatus.Text = "Calculating,  you may perform other simple calculations while you wait..." & CStr(Now)
			End If 

		Catch exp As Exception

			' Display exception message
			MsgBox(exp.Message)
			' No call is in flight, so the buttons are offered again.
			Me.btnSync.Enabled = True
			Me.btnAsync.Enabled = True

		End Try

	End Sub

	Private Sub LengthyCalculationCallback(ByVal ar As IAsyncResult)

		' The callback arrives on a worker thread, so continue on the UI thread
		If Me.InvokeRequired Then
			' BeginInvoke queues this same method onto the UI thread with the same ar and returns
			' at once. The second pass sees InvokeRequired False, so EndLengthyCalculation is
			' called exactly once, and only on the UI thread.
			Me.BeginInvoke(New AsyncCallback(AddressOf LengthyCalculationCallback), ar)
			Return
		End If

		Try
			' Server or transport errors from the background call surface here, not at
			' BeginLengthyCalculation.
			lblResult.Text = (Me.objSC.EndLengthyCalculation(ar))

			lblStatus.Text = "Lengthy Calculation Complete..." & CStr(Now)

		Catch exp As Exception

			' Display exception message
			MsgBox(exp.Message)

		Finally

			' This runs whether EndLengthyCalculation returned or threw, so a failed call still
			' unlocks the buttons.
			btnSync.Enabled = True
			btnAsync.Enabled = True

		End Try

	End Sub
	''' <summary>
	''' This stops at the first bad field, so the user sees only one message per click.
	''' </summary>
	Private Function ValidateFields() As Boolean
		Dim lInt1 As Integer, lInt2 As Integer

		' Validation code
		' Ensure IntegerA contains a value
		If Trim(txtA.Text) = "" Then
			MsgBox("Integer A is required.")
			Return False
		End If

		' Ensure IntegerA contains an Integer
		Try
			' CInt accepts fractions, rounding "2.5" to 2, and throws on values outside the
			' Integer range. The text itself, not lInt1, is what gets sent to the server.
			lInt1 = CInt(txtA.Text)
		Catch exp As Exception
			MsgBox("Integer A must be an integer value.")
			Return False
		End Try

		' Ensure IntegerB contains a value
		If Trim(txtB.Text) = "" Then
			MsgBox("Integer b is required.")
			Return False
		End If

		' Ensure IntegerB contains an Integer
		Try
			lInt2 = CInt(txtB.Text)
		Catch exp As Exception
			MsgBox("Integer B must be an integer value.")
			Return False
		End Try

		Return True
	End Function
End Class
