' Stand-in for Microsoft.Ink.Ink, PersistenceFormat and CompressionMode of the Tablet PC SDK:
' the strokes are lists of points. Save(Gif) gives a GIF picture of the strokes that carries the
' points in a GIF comment, so Load restores the strokes from it.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Namespace Microsoft.Ink

    Public Enum PersistenceFormat
        ''' <summary>
        ''' Only Gif is defined in this stub. The SDK's enum also has the ink serialized and Base64
        ''' formats.
        ''' </summary>
        Gif = 2
    End Enum

    Public Enum CompressionMode
        [Default] = 0
    End Enum

    Public Class Ink

        Private Const Marker As String = "INKPOINTS:"
        Friend ReadOnly Strokes As New List(Of List(Of Point))

        Public Sub Load(ByVal data() As Byte)
            Strokes.Clear()
            Dim at As Integer = LastIndexOf(data, Encoding.ASCII.GetBytes(Marker))
            If at < 1 Then Throw New ArgumentException("no ink in data")
            Dim text As New MemoryStream
            Dim i As Integer = at - 1
            While data(i) <> 0
                text.Write(data, i + 1, data(i))
                i += data(i) + 1
            End While
            For Each s As String In Encoding.ASCII.GetString(text.ToArray()).Substring(Marker.Length).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim stroke As New List(Of Point)
                For Each p As String In s.Split(" "c)
                    Dim xy() As String = p.Split(","c)
                    stroke.Add(New Point(CInt(xy(0)), CInt(xy(1))))
                Next
                Strokes.Add(stroke)
            Next
        End Sub

        ''' <summary>
        ''' This stub ignores format and mode and always writes a GIF. The SDK's Save honours the
        ''' chosen format and compression.
        ''' </summary>
        Public Function Save(ByVal format As PersistenceFormat, ByVal mode As CompressionMode) As Byte()
            Dim w As Integer = 1, h As Integer = 1
            Dim sb As New StringBuilder(Marker)
            For Each stroke As List(Of Point) In Strokes
                For Each p As Point In stroke
                    w = Math.Max(w, p.X + 1) : h = Math.Max(h, p.Y + 1)
                    sb.Append(p.X).Append(","c).Append(p.Y).Append(" "c)
                Next
                sb.Length -= 1
                sb.Append(";"c)
            Next
            Dim gif As New MemoryStream
            Using bmp As New Bitmap(w, h), g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Draw(g)
                bmp.Save(gif, ImageFormat.Gif)
            End Using
            ' the comment extension (21 FE, sub-blocks of at most 255 bytes, 00) goes before the trailer
            Dim bytes() As Byte = gif.ToArray()
            Dim result As New MemoryStream
            result.Write(bytes, 0, bytes.Length - 1)
            result.WriteByte(&H21) : result.WriteByte(&HFE)
            Dim text() As Byte = Encoding.ASCII.GetBytes(sb.ToString())
            For i As Integer = 0 To text.Length - 1 Step 255
                Dim n As Integer = Math.Min(255, text.Length - i)
                result.WriteByte(CByte(n))
                result.Write(text, i, n)
            Next
            result.WriteByte(0) : result.WriteByte(&H3B)
            Return result.ToArray()
        End Function

        Friend Sub Draw(ByVal g As Graphics)
            For Each stroke As List(Of Point) In Strokes
                If stroke.Count > 1 Then g.DrawLines(Pens.Black, stroke.ToArray()) Else g.FillRectangle(Brushes.Black, stroke(0).X, stroke(0).Y, 1, 1)
            Next
        End Sub

        Private Shared Function LastIndexOf(ByVal data() As Byte, ByVal what() As Byte) As Integer
            For i As Integer = data.Length - what.Length To 0 Step -1
                Dim j As Integer = 0
                While j < what.Length AndAlso data(i + j) = what(j)
                    j += 1
                End While
                If j = what.Length Then Return i
            Next
            Return -1
        End Function

    End Class

End Namespace
