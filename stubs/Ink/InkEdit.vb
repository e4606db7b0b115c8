' Stand-in for Microsoft.Ink.InkEdit of the Tablet PC SDK (a device SDK not to be had here):
' a plain rich text box; text is typed, not recognised from ink.
Imports System.Windows.Forms

Namespace Microsoft.Ink

    Public Class InkEdit
        Inherits RichTextBox
    End Class

End Namespace
