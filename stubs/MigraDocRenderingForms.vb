' Stands in for MigraDoc.Rendering.Forms (MigraDoc's preview control, which the MigraDocCore port lacks). Only what
' the report screen calls: DocumentPreview reads the document back from its DDL text, counts its pages with the
' port's DocumentRenderer, moves between them, keeps the zoom and shows the text of what the current page holds.
Imports System.Windows.Forms
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Internals
Imports MigraDocCore.DocumentObjectModel.IO
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering
Imports MigraDoc.RtfRendering

Namespace MigraDoc.Rendering.Forms

    Public Enum Zoom
        BestFit
        FullPage
    End Enum

    Public Class DocumentPreview
        Inherits TextBox

        Private mPage As Integer
        Private mRenderer As DocumentRenderer

        Public Property Zoom As Zoom
        Public ReadOnly Property Document As Document

        ' The port's DdlReader fails on a cell's MergeRight and MergeDown: they are kept as Integer?, which it takes
        ' for a value type of its own. Told they are Integer, it reads them.
        Shared Sub New()
            For Each merge In {"MergeRight", "MergeDown"}
                Meta.GetMeta(New Cell)(merge).ValueType = GetType(Integer)
            Next
        End Sub

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            TabStop = False
            WordWrap = False
            ScrollBars = ScrollBars.Both
        End Sub

        ' The pages are laid out on a copy, so the document kept stays as read.
        Public WriteOnly Property Ddl As String
            Set(value As String)
                _Document = DdlReader.DocumentFromString(value)
                mRenderer = New DocumentRenderer(_Document.Clone)
                mRenderer.PrepareDocument()
                Page = 1
            End Set
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return mRenderer.FormattedDocument.PageCount
            End Get
        End Property

        ' A paragraph per line, a table row per line with its cells apart by tabs. A table running over several
        ' pages is shown whole on each of them.
        Public Property Page As Integer
            Get
                Return mPage
            End Get
            Set(value As Integer)
                mPage = value
                Dim lines As New List(Of String)
                For Each el As Object In mRenderer.GetDocumentObjectsFromPage(value)
                    If TypeOf el Is Paragraph Then
                        lines.Add(RtfDocumentRenderer.PlainText(el.Elements))
                    ElseIf TypeOf el Is Table Then
                        For Each rg As Row In el.Rows
                            lines.Add(String.Join(vbTab, rg.Cells.Cast(Of Cell).Select(Function(c) RtfDocumentRenderer.PlainText(c.Elements).Replace(vbLf, " "))))
                        Next
                    End If
                Next
                Text = String.Join(vbCrLf, lines)
            End Set
        End Property

        Public Sub FirstPage()
            Page = 1
        End Sub

        Public Sub LastPage()
            Page = PageCount
        End Sub

        Public Sub NextPage()
            If mPage < PageCount Then Page = mPage + 1
        End Sub

        Public Sub PrevPage()
            If mPage > 1 Then Page = mPage - 1
        End Sub
    End Class
End Namespace
