Imports System.Reflection
Imports System.Windows.Forms

' A client's form worked as a user does: its controls by name, its buttons' handlers run as clicks.
Module FormDriver

    Function Ctl(ByVal form As Form, ByVal name As String) As Control
        Return CType(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Control)
    End Function

    ' Runs a click handler, answering each message box (Mono's MessageBoxForm) with its OK button and closing
    ' each other form opened modally; returns the messages shown.
    Function Click(ByVal form As Form, ByVal handler As String) As List(Of String)
        Dim shown As New List(Of String)
        Dim answer As EventHandler = Sub()
            For Each f As Form In Application.OpenForms
                If f.GetType().Name = "MessageBoxForm" Then
                    shown.Add(CStr(f.GetType().GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.AcceptButton.PerformClick()
                    Exit For
                ElseIf f.Modal Then
                    f.Close()
                    Exit For
                End If
            Next
        End Sub
        AddHandler Application.Idle, answer
        Try
            form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, New Object() {Nothing, EventArgs.Empty})
        Finally
            RemoveHandler Application.Idle, answer
        End Try
        Return shown
    End Function

End Module
