' Stands in for MigraDoc.RtfRendering (MigraDoc's RTF renderer, which the MigraDocCore port lacks). Only what the
' report screen calls: RtfDocumentRenderer.Render writes the document's paragraphs and table rows, in order, as a
' plain RTF file (text only, in the font of the Normal style; no page layout, shading or borders).
Imports System.IO
Imports System.Text
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables

Namespace MigraDoc.RtfRendering

    Public Class RtfDocumentRenderer

        ' No image is written, so the working directory (the base of relative image paths) is not used.
        Public Sub Render(doc As Document, fileName As String, workingDirectory As String)
            Dim rtf As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 " & doc.Styles("Normal").Font.Name & ";}}" & vbCrLf)
            For Each sec As Section In doc.Sections
                For Each el In sec.Elements
                    If TypeOf el Is Paragraph Then
                        rtf.Append("\pard ").Append(Escape(PlainText(el.Elements))).Append("\par" & vbCrLf)
                    ElseIf TypeOf el Is Table Then
                        For Each rg As Row In el.Rows
                            ' Each cell's right edge, in twips (1/20 pt), from the column widths.
                            Dim x As Integer = 0
                            rtf.Append("\trowd")
                            For Each col As Column In el.Columns
                                x += CInt(col.Width.Point * 20)
                                rtf.Append("\cellx").Append(x)
                            Next
                            For i = 0 To el.Columns.Count - 1
                                rtf.Append("\pard\intbl ").Append(Escape(PlainText(rg.Cells(i).Elements))).Append("\cell")
                            Next
                            rtf.Append("\row" & vbCrLf)
                        Next
                    End If
                Next
            Next
            File.WriteAllText(fileName, rtf.Append("}").ToString, Encoding.ASCII)
        End Sub

        ' The text of a paragraph, a formatted run or a cell, in order; the paragraphs of a cell on their own lines.
        Friend Shared Function PlainText(elements As DocumentObjectCollection) As String
            Dim s As String = ""
            For Each el In elements
                If TypeOf el Is Text Then
                    s &= el.Content
                ElseIf TypeOf el Is FormattedText Then
                    s &= PlainText(el.Elements)
                ElseIf TypeOf el Is Paragraph Then
                    s &= If(s = "", "", vbLf) & PlainText(el.Elements)
                End If
            Next
            Return s
        End Function

        ' RTF's control characters escaped, a line break as a new paragraph, other than ASCII as \uN (N signed, 16 bit).
        Private Shared Function Escape(s As String) As String
            Dim sb As New StringBuilder
            For Each c As Char In s
                If c = "\"c OrElse c = "{"c OrElse c = "}"c Then
                    sb.Append("\"c).Append(c)
                ElseIf c = vbLf Then
                    sb.Append("\par ")
                ElseIf AscW(c) > 127 Then
                    sb.Append("\u").Append(AscW(c) - If(AscW(c) > 32767, 65536, 0)).Append("?"c)
                Else
                    sb.Append(c)
                End If
            Next
            Return sb.ToString
        End Function
    End Class
End Namespace
