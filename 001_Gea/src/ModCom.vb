' Holds the shared colour scheme and turns a form into a styled MDI child of the main window,
' sized to its inner area.
Imports it.zenvozo.base

Module ModCom
    Public config As Integer = 0
    Public applCol As New ClsSistCol(Color.White, Color.Black, ZenvozoGraf.colGea, Color.White, Color.DarkGray, Color.White)

    Public Sub Inizializza(ByRef frm As Form)
        frm.MdiParent = FrmMainGea
        ZenvozoForm.ColForm(frm, My.Resources.gea, applCol)
        ZenvozoForm.InitFormFiglio(frm)
        frm.Size = FrmMainGea.MisuraInt()
    End Sub
End Module
