' Edits two archives in the user SQLite database: pipes in the tubi table and localized losses in
' perditeLoc. Clicking a grid row reads the record ID from the row header and opens it into the
' shared tubo or pl object. A click in the delete column removes the record after confirmation; a
' click elsewhere copies the object into the editing controls. Control events write edits back
' into the same objects, and the save buttons persist them and reload the grid. The 10-row Sdiam
' table feeds both the diameter combo and the GrdK row headers.
Imports System.Data.SQLite
Imports it.zenvozo.base

Public Class FrmArchTubi
    Sub New()
        InitializeComponent()
        ModCom.Inizializza(Me)
        ' Sdiam is loaded only when its first cell is empty, and it must be filled before the GrdK
        ' headers below read its rows 0 to 9.
        If String.IsNullOrEmpty(ModGea.Sdiam(0, 0)) Then ModGea.CaricaSdiam()

        ModIO.CaricaCatPl(CboCatPL)

        ModIO.CaricaTubi(GrdTubi)
        GrdTubi.ClearSelection()

        With GrdK
            ' GrdK gets exactly 10 rows, matching the 10 Sdiam rows and the 10 rows of pl.Kdiam
            ' that ScriviPerdita copies in.
            .Rows.Add(10)
            .TopLeftHeaderCell.Value = "DN/Diam"
            For r As Int32 = 0 To 9
                .Rows(r).HeaderCell.Value = ModGea.Sdiam(r, 0) & "/" & ModGea.Sdiam(r, 1)
            Next
        End With

    End Sub
    Dim IDtubo As Integer
    Dim IDpl As Int32
    ''' <summary>
    ''' Unit flag taken from a radio button Tag: 1 labels the loss column in mm_c.a., and any other
    ''' value labels it in hPa.
    ''' </summary>
    Dim bMMca As Byte = 1

    ''' <summary>
    ''' Both objects live as long as the form: Apri reloads them on each row click, control events
    ''' change them, and the save buttons write them.
    ''' </summary>
    Dim tubo As New ClsTubo
    Dim pl As New ClsPerditeLoc

    Private Sub GrdTubiProg_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTubi.CellContentClick

    End Sub

    Private Sub GrdTubi_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdTubi.CellClick
        If e.RowIndex < 0 Then Exit Sub
        ' The row header cell holds the record ID, which is converted implicitly to Integer.
        IDtubo = GrdTubi.Rows(e.RowIndex).HeaderCell.Value
        ' The record is opened before the column is checked, so that the delete prompt can show
        ' its description.
        tubo.Apri(ZenvozoIO.connUte, IDtubo)

        If e.ColumnIndex >= 0 AndAlso GrdTubi.Columns(e.ColumnIndex).Name = "ColElim" Then

            If MessageBox.Show("Eliminare " & tubo.Descr & "?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim comm As SQLiteCommand
                comm = New SQLiteCommand("DELETE FROM tubi WHERE ID=" & IDtubo, ZenvozoIO.connUte)
                comm.ExecuteNonQuery()
                comm.Dispose()
                ModIO.CaricaTubi(GrdTubi)
            End If

        Else

            ScriviTubo()

        End If

    End Sub

    ''' <summary>
    ''' Di is saved first because setting CboIDdiam fires CboIDdiam_SelectedIndexChanged, which
    ''' changes tubo.IDdiam and rewrites TxtDi; restoring it keeps the stored diameter. The combos
    ''' are zero-based while Bmat and IDdiam are one-based, so Bmat 2 selects index 1.
    ''' </summary>
    Private Sub ScriviTubo()
        Dim Di As Double
        Di = tubo.Di
        TxtDescr.Text = tubo.Descr
        CboBrug.SelectedIndex = tubo.Brug
        CboBmat.SelectedIndex = tubo.Bmat - 1
        CboIDdiam.SelectedIndex = tubo.IDdiam - 1
        tubo.Di = Di
        TxtDi.Text = Di.ToString
    End Sub

    Private Sub LblDiam_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub GrdTratti_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Fills the combo cell of row IDri with the 10 labels from Sdiam column bMat-1, so bMat 1 uses
    ''' column 0.
    ''' </summary>
    Private Sub ScriviDiam(ByVal bMat As Byte, ByVal IDri As Integer)
        Dim cboCol As DataGridViewComboBoxCell

        cboCol = GrdTubi.Rows(IDri).Cells("ColIDdiam")
        cboCol.Items.Clear()
        For i As Int32 = 0 To 9
            cboCol.Items.Add(ModGea.Sdiam(i, bMat - 1))
        Next i
    End Sub

    ''' <summary>
    ''' Re-links every tratto whose IDtuboProg equals IDtu; IDtu is one-based, so IDtu 3 passes
    ''' Prog.Tubi(2).
    ''' </summary>
    Private Sub ModificaTuboProg(ByVal IDtu As Int32)
        Dim Ntr As Int32 = ModGea.Prog.Tratti.Count
        For ir As Int32 = 1 To Ntr
            If ModGea.Prog.Tratti(ir - 1).IDtuboProg = IDtu Then
                ModGea.Prog.Tratti(ir - 1).SelTuboProg(ModGea.Prog.Tubi(IDtu - 1))
            End If
        Next
    End Sub

    Private Sub GrdTubi_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles GrdTubi.DataError
        ' Handling DataError shows the message with the row and column instead of the grid's
        ' default error dialog.
        MessageBox.Show(e.Exception.Message & vbNewLine & "GrdTubi " & e.RowIndex & "-" & e.ColumnIndex)
    End Sub

    Private Sub RbtUmPcPa_MouseClick(sender As Object, e As MouseEventArgs)
        Dim rbt As RadioButton = CType(sender, RadioButton)
        If rbt.Checked Then
            ' Tag is converted to Byte, so it must hold a small number.
            bMMca = rbt.Tag
            If bMMca = 1 Then
                GrdPerditeLoc.Columns("ColPl").HeaderText = "Perdita localizzata [mm_c.a.]"
            Else
                GrdPerditeLoc.Columns("ColPl").HeaderText = "Perdita localizzata [hPa]"
            End If
        End If

    End Sub

    Private Sub GrdPerditeLoc_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdPerditeLoc.CellContentClick

    End Sub
    Private Sub GrdTratti_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)

    End Sub

    Private Sub GrdPerditeLoc_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdPerditeLoc.CellClick
        If e.RowIndex < 0 Then Exit Sub
        IDpl = GrdPerditeLoc.Rows(e.RowIndex).HeaderCell.Value
        pl.Apri(ZenvozoIO.connUte, IDpl, 0)

        If e.ColumnIndex >= 0 AndAlso GrdPerditeLoc.Columns(e.ColumnIndex).Name = "ColElimPl" Then
            If MessageBox.Show("Eliminare " & pl.Descr & "?", "Elimina", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim comm As SQLiteCommand
                comm = New SQLiteCommand("DELETE FROM perditeLoc WHERE ID=" & IDpl, ZenvozoIO.connUte)
                comm.ExecuteNonQuery()
                ' The perditeLocK delete is wrapped so that any error there is ignored; by that
                ' point the perditeLoc row is already gone.
                Try
                    comm.CommandText = "DELETE FROM perditeLocK WHERE ID=" & IDpl
                    comm.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                ModIO.CaricaPerditeLoc(GrdPerditeLoc, 1, pl.Cat)
            End If

        Else

            ScriviPerdita()

        End If

    End Sub

    Private Sub ScriviPerdita()
        TxtDescrPL.Text = pl.Descr
        ' Copies the 10 by 2 Kdiam values into GrdK, one row per Sdiam row.
        For ri As Int32 = 0 To 9
            For col As Int32 = 0 To 1
                GrdK.Rows(ri).Cells(col).Value = pl.Kdiam(ri, col).ToString
            Next
        Next
        GrdK.ClearSelection()
    End Sub

    Private Sub TxtDescr_TextChanged(sender As Object, e As EventArgs) Handles TxtDescr.TextChanged
        tubo.Descr = TxtDescr.Text
    End Sub

    Private Sub CboBrug_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboBrug.SelectedIndexChanged
        If CboBrug.SelectedIndex <> -1 Then tubo.Brug = CboBrug.SelectedIndex
    End Sub

    Private Sub CboBmat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboBmat.SelectedIndexChanged
        Dim idx As Integer
        Dim lst As ComboBox.ObjectCollection

        ' With no selection, SelectedIndex -1 gives Bmat 0 and the list is not rebuilt.
        tubo.Bmat = CboBmat.SelectedIndex + 1
        If tubo.Bmat > 0 Then
            ' IDdiam is saved before the list is cleared so the same position can be reselected
            ' after the rebuild; IDdiam 4 selects index 3.
            idx = tubo.IDdiam
            lst = CboIDdiam.Items
            lst.Clear()
            For r As Int32 = 0 To 9
                lst.Add(ModGea.Sdiam(r, tubo.Bmat - 1))
            Next
            CboIDdiam.SelectedIndex = idx - 1
        End If

    End Sub

    Private Sub CboIDdiam_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboIDdiam.SelectedIndexChanged
        ' SelectedIndex -1 stores 0. TxtDi then shows whatever Di tubo reports after the change.
        tubo.IDdiam = CboIDdiam.SelectedIndex + 1
        TxtDi.Text = tubo.Di.ToString
    End Sub

    Private Sub TxtDi_TextChanged(sender As Object, e As EventArgs) Handles TxtDi.TextChanged

    End Sub

    Private Sub GrdTratti_CellContextMenuStripChanged(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub TxtDi_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtDi.KeyPress
        ' Each typed character passes through ZenvozoUtil.Reali, which can replace it before it
        ' reaches the box.
        e.KeyChar = ZenvozoUtil.Reali(e.KeyChar)
    End Sub

    Private Sub BtnSalva_Click(sender As Object, e As EventArgs) Handles BtnSalva.Click
        tubo.Salva(ZenvozoIO.connUte)
        ModIO.CaricaTubi(GrdTubi)
    End Sub

    Private Sub CboCatPL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCatPL.SelectedIndexChanged

        If CboCatPL.SelectedIndex >= 0 Then
            ' Index 0 means no category and leaves Cat empty, which BtnSalvaPL_Click refuses to
            ' save. Any other item uses its first three characters as the category, so an item
            ' text shorter than three characters throws.
            If CboCatPL.SelectedIndex = 0 Then
                pl.Cat = ""
            Else
                pl.Cat = CboCatPL.SelectedItem.ToString.Substring(0, 3)
            End If
            ModIO.CaricaPerditeLoc(GrdPerditeLoc, 1, pl.Cat)
        End If

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub BtnSalvaPL_Click(sender As Object, e As EventArgs) Handles BtnSalvaPL.Click
        ' Saving is blocked until both a category and a description are set, and focus moves to
        ' the missing field.
        If pl.Cat = "" Then
            MessageBox.Show("Selezionare la categoria")
            CboCatPL.Focus()
            Exit Sub
        End If

        If pl.Descr = "" Then
            MessageBox.Show("Inserire la descrizione")
            TxtDescrPL.Focus()
            Exit Sub
        End If

        pl.Salva(ZenvozoIO.connUte)
        ModIO.CaricaPerditeLoc(GrdPerditeLoc, 1, pl.Cat)

    End Sub

    Private Sub TxtDescrPL_TextChanged(sender As Object, e As EventArgs) Handles TxtDescrPL.TextChanged
        pl.Descr = TxtDescrPL.Text
    End Sub

    Private Sub GrdK_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrdK.CellContentClick

    End Sub

    Private Sub TxtDi_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtDi.KeyUp
        ' Updating on KeyUp rather than TextChanged means text set by code, as in ScriviTubo, is
        ' not parsed back. Val reads only a leading number and yields 0 when there is none.
        tubo.Di = Val(ZenvozoUtil.VirgPunto(TxtDi.Text))
    End Sub

    Private Sub FrmArchTubi_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub GrdK_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GrdK.CellEndEdit
        ' A header cell reports index -1, and there is nothing to store for it.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        With GrdK.Rows(e.RowIndex).Cells(e.ColumnIndex)
            ' The cell is validated first, then its value is parsed into the Kdiam entry with the
            ' same row and column.
            ZenvozoForm.ValCella(.Value, 0, -1, 0)
            pl.Kdiam(e.RowIndex, e.ColumnIndex) = Val(ZenvozoUtil.VirgPunto(.Value))
        End With
    End Sub

    Private Sub FrmArchTubi_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated

    End Sub
End Class
