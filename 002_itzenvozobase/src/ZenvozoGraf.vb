' Shared drawing helpers: image downscaling (returned in memory, or written to a temporary file at
' 150 dpi), fixed colors for category codes, and a banded drawing of the materials of a
' ClsPareteBase. Grafico gives each material a band sized by its share of the total thickness and
' colored through Colore, then can call ScriviGraf to number the bands. ScriviGraf repeats the
' same position arithmetic, so any change to band layout in one must be mirrored in the other. The
' last two helpers average a wrapped window of an array and center a checkbox over a grid's header
' cell.
Imports System.Drawing.Drawing2D

Public NotInheritable Class ZenvozoGraf
    Public Shared colPan As Color = Color.FromArgb(252, 231, 78)
    Public Shared colEcho As Color = Color.FromArgb(74, 190, 255)
    Public Shared colLeto As Color = Color.FromArgb(154, 195, 85)
    Public Shared colIris As Color = Color.FromArgb(247, 147, 35)
    Public Shared colApollo As Color = Color.FromArgb(221, 83, 81)
    Public Shared colIcaro As Color = Color.FromArgb(132, 114, 179)
    Public Shared colEureka As Color = Color.FromArgb(100, 183, 153)
    Public Shared colGea As Color = Color.FromArgb(212, 102, 150)
    ''' <summary>
    ''' MigraDocCore color type, distinct from the System.Drawing colors above, so it can be used
    ''' directly in MigraDoc document objects.
    ''' </summary>
    Public Shared lightGray As MigraDocCore.DocumentObjectModel.Color = New MigraDocCore.DocumentObjectModel.Color(242, 242, 242)

    ''' <summary>
    ''' Returns the input unchanged when it already fits maxW by maxH or both sides are under
    ''' maxQuadr. Otherwise it scales to width maxW, and if that height exceeds maxH, it fits the
    ''' longer side to maxQuadr. Example: 4000x3000 with maxW 800, maxH 500, maxQuadr 600 gives a
    ''' height of 600, which exceeds 500, so the size becomes 600x450.
    ''' </summary>
    Public Shared Function RidFoto(ByVal Img As System.Drawing.Image, ByVal maxW As Double, ByVal maxH As Double, ByVal maxQuadr As Double) As System.Drawing.Image

        If Img Is Nothing Then Return Nothing

        Dim newW As Double
        Dim newH As Double

        ' And binds tighter than Or, so this reads as (fits the box) Or (both sides under
        ' maxQuadr).
        If (Img.Width < maxW) And (Img.Height < maxH) Or (Img.Width < maxQuadr) And (Img.Height < maxQuadr) Then Return Img

        newH = maxW * Img.Height / Img.Width

        If newH > maxH Then
            If Img.Height < Img.Width Then
                newW = maxQuadr
                newH = newW * Img.Height / Img.Width
            Else
                newH = maxQuadr
                newW = newH * Img.Width / Img.Height
            End If
        Else
            newW = maxW
        End If

        Dim w As Integer = CInt(newW)
        Dim h As Integer = CInt(newH)

        ' The caller may get back the same object it passed in, so it must not dispose the input
        ' on the assumption that a new image was made.
        If Img.Width = w And Img.Height = h Then Return Img

        Dim bmp As Bitmap = New Bitmap(w, h)
        Dim gr As Graphics = Graphics.FromImage(bmp)

        gr.InterpolationMode = InterpolationMode.HighQualityBicubic
        gr.DrawImage(Img, 0, 0, w, h)
        gr.Dispose()

        ' The clone is handed to the caller, which then owns it; the working bitmap is released
        ' here.
        Dim res As System.Drawing.Image = CType(bmp.Clone, System.Drawing.Image)
        bmp.Dispose()
        Return res

    End Function

    ''' <summary>
    ''' Treats w and maxH as centimeters: pixels are computed as cm * 150 / 2.54. Example: w = 10
    ''' gives 591 pixels wide. Returns the temporary file path, or Nothing if the source image
    ''' cannot be loaded.
    ''' </summary>
    Public Shared Function RidFoto(ByVal foto As String, ByVal w As Double, ByVal maxH As Double) As String

        ' Now.ToBinary makes each call's file name distinct.
        Dim temp As String = My.Computer.FileSystem.SpecialDirectories.Temp + "\foto" & Now.ToBinary & "Rid.png"
        Dim Img As System.Drawing.Image

        Try
            Img = Image.FromFile(foto)
        Catch ex As Exception
            RidFoto = Nothing
            Exit Function
        End Try

        Dim h As Double = w * Img.Height / Img.Width
        ' A maxH of zero or less turns off the height cap, so only the width decides the size.
        If maxH > 0 AndAlso h > maxH Then
            h = maxH
            w = h * Img.Width / Img.Height
        End If

        Dim stp As Integer = 150
        Dim pixW As Integer = CInt(w * stp / 2.54)
        Dim pixH As Integer = CInt(h * stp / 2.54)

        Dim bmp As Bitmap = New Bitmap(pixW, pixH)
        bmp.SetResolution(stp, stp)
        Dim gr As Graphics = Graphics.FromImage(bmp)
        gr.InterpolationMode = InterpolationMode.HighQualityBicubic
        gr.DrawImage(Img, 0, 0, pixW, pixH)

        bmp.Save(temp, Imaging.ImageFormat.Jpeg)
        gr.Dispose()
        bmp.Dispose()
        Img.Dispose()

        Return (temp)

    End Function

    ''' <summary>
    ''' Matches the exact, case-sensitive code; any code not listed, including Nothing, falls to
    ''' white.
    ''' </summary>
    Public Shared Function Colore(ByVal sig As String) As Color

        Select Case sig
            Case "CLS"
                Colore = Color.FromArgb(128, 128, 128)
            Case "IMP"
                Colore = Color.FromArgb(128, 128, 255)
            Case "INA", "INI"
                Colore = Color.FromArgb(192, 255, 255)
            Case "INT"
                Colore = Color.FromArgb(255, 255, 128)
            Case "ISO"
                Colore = Color.FromArgb(128, 255, 128)
            Case "LEG"
                Colore = Color.FromArgb(128, 64, 0)
            Case "MET"
                Colore = Color.FromArgb(0, 128, 128)
            Case "MUR"
                Colore = Color.FromArgb(255, 128, 0)
            Case "PLA"
                Colore = Color.FromArgb(255, 255, 0)
            Case "ROC"
                Colore = Color.FromArgb(255, 128, 128)
            Case "SOL"
                Colore = Color.FromArgb(0, 128, 0)
            Case "VAR"
                Colore = Color.FromArgb(192, 0, 192)
            Case "UTE"
                Colore = Color.FromArgb(255, 255, 255)
            Case "PCM"
                Colore = Color.FromArgb(166, 0, 55)
            Case "GOM"
                Colore = Color.FromArgb(255, 153, 0)
            Case "PAV"
                Colore = Color.FromArgb(0, 204, 0)
            Case "SIG"
                Colore = Color.FromArgb(102, 51, 153)
            Case "RES"
                Colore = Color.FromArgb(102, 255, 204)
            Case "TRN"
                Colore = Color.SandyBrown
            Case "CPT"
                Colore = Color.FromArgb(0, 105, 180)
            Case "NUL"
                Colore = Color.FromArgb(200, 200, 200)
            Case "SER", "WIN", "CAS"
                Colore = Color.FromArgb(255, 255, 192)
            Case "LAS"
                Colore = Color.FromArgb(238, 238, 238)
            Case Else
                Colore = Color.White
        End Select

    End Function

    ''' <summary>
    ''' Reads index as a three-digit number in the given base, with r, g and b as its digits, each
    ''' then scaled to 0..255. Example: base 3, index 14 gives digits 1,1,2, which become
    ''' 128,128,255. An index of base^3 or more skips the digit split and yields black.
    ''' </summary>
    Public Shared Function ColGraf(ByVal index As Integer, ByVal base As Integer) As Color
        Dim r As Integer, g As Integer, b As Integer
        If index < base * base * base Then
            r = index \ (base * base)
            Dim nx As Integer = index - base * base * r
            g = nx \ base
            b = nx - base * g
        End If
        r = CInt(255 * r / (base - 1))
        g = CInt(255 * g / (base - 1))
        b = CInt(255 * b / (base - 1))
        Return Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' L and H default to the picture box size. An orient of 100 means the wall's own Orient is
    ''' used. Bands run left to right when the orientation is positive, top to bottom for 0 or -2,
    ''' and bottom up for -1. Nothing is drawn or saved when par has no materials.
    ''' </summary>
    Public Shared Sub Grafico(ByRef pic As PictureBox, ByRef par As ClsPareteBase, ByVal bSx As Single, ByVal bDx As Single, ByVal bSopra As Single, ByVal bSotto As Single, ByVal bNumeri As Byte, Optional ByVal sFile As String = "", Optional ByVal L As Integer = 0, Optional ByVal H As Integer = 0, Optional ByVal orient As Integer = 100)

        If L = 0 Then L = pic.Width
        If H = 0 Then H = pic.Height

        Dim PosX As Single
        Dim PosWX As Single

        Dim PosY As Single
        Dim PosWY As Single

        Dim mat As ClsMateriale
        Dim col As Color
        Dim br As SolidBrush
        Dim br1 As HatchBrush

        Dim bmp As New Bitmap(L, H)
        Dim Gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
        Try

        Dim nOrient As Integer

        If orient = 100 Then
            nOrient = par.Orient
        Else
            nOrient = orient
        End If

        ' The old image is detached before it is disposed, so the control never holds a disposed
        ' image.
        If Not pic Is Nothing Then
            Dim oldImg As System.Drawing.Image = pic.Image
            pic.Image = Nothing
            If Not oldImg Is Nothing Then oldImg.Dispose()
        End If

        Dim lMat = par.materiali
        Dim nMat As Integer

        With lMat
            If .Any Then

                Gr.FillRectangle(System.Drawing.Brushes.White, 0, 0, L, H)
                ' The framed inner area, inset by the four margins, is the space that the bands
                ' share out.
                Gr.DrawRectangle(System.Drawing.Pens.Black, bSx, bSopra, L - bSx - bDx, H - bSopra - bSotto)

                ' Only the band's fixed side is set here; its varying side is computed per
                ' material from thickness.
                If nOrient > 0 Then
                    PosX = bSx
                    PosY = bSopra
                    PosWY = H - bSopra - bSotto
                Else
                    PosX = bSx
                    PosWX = L - bSx - bDx
                    PosY = bSopra
                End If

                par.CalcMassaSup()

                nMat = .Count

                For i = 1 To nMat
                    mat = lMat(i - 1)

                    col = Colore(mat.cat)
                    br = New SolidBrush(col)
                    br1 = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, col)

                    If nOrient > 0 Then
                        ' Band width is mat.Spess / par.Spess of the inner width. Example: an
                        ' inner width of 400, par.Spess 0.3 and mat.Spess 0.12 gives 160. The
                        ' bands fill the frame exactly only if the thicknesses sum to par.Spess.
                        PosWX = CSng(mat.Spess * (L - bSx - bDx) / par.Spess)
                    Else
                        PosWY = CSng(mat.Spess * (H - bSopra - bSotto) / par.Spess)
                    End If

                    Select Case nOrient
                        Case -2, 0
                            ' Materials with bUte = 1 are hatched with black diagonals over their
                            ' category color instead of a plain fill.
                            If mat.bUte = 1 Then
                                Gr.FillRectangle(br1, PosX, PosY, PosWX, PosWY)
                            Else
                                Gr.FillRectangle(br, PosX, PosY, PosWX, PosWY)
                            End If
                            Gr.DrawRectangle(System.Drawing.Pens.Black, PosX, PosY, PosWX, PosWY)
                            PosY += PosWY
                        Case -1
                            If mat.bUte = 1 Then
                                ' Mirrors the vertical position so the first material sits at the
                                ' bottom. For the first band PosY = bSopra, so its top is at H -
                                ' bSotto - PosWY.
                                Gr.FillRectangle(br1, PosX, H - bSotto + bSopra - PosY - PosWY, PosWX, PosWY)
                            Else
                                Gr.FillRectangle(br, PosX, H - bSotto + bSopra - PosY - PosWY, PosWX, PosWY)
                            End If
                            Gr.DrawRectangle(System.Drawing.Pens.Black, PosX, H - bSotto + bSopra - PosY - PosWY, PosWX, PosWY)
                            PosY += PosWY
                        Case Else
                            If mat.bUte = 1 Then
                                Gr.FillRectangle(br1, PosX, PosY, PosWX, PosWY)
                            Else
                                Gr.FillRectangle(br, PosX, PosY, PosWX, PosWY)
                            End If
                            Gr.DrawRectangle(System.Drawing.Pens.Black, PosX, PosY, PosWX, PosWY)
                            PosX += PosWX
                    End Select
                    ' Both brushes are created anew for each material, so they are disposed inside
                    ' the loop.
                    br.Dispose()
                    br1.Dispose()
                Next
                lMat = Nothing

                If bNumeri = 1 Then
                    ScriviGraf(Gr, par, bSx, bDx, bSopra, bSotto, L, H)
                End If
                Gr.Flush()

                If Not pic Is Nothing Then
                    ' A clone is needed because bmp is disposed in the Finally block.
                    pic.Image = CType(bmp.Clone, System.Drawing.Image)
                End If

                If Not String.IsNullOrEmpty(sFile) Then
                    bmp.Save(sFile, Imaging.ImageFormat.Png)
                End If

            End If
        End With
        Finally
            Gr.Dispose()
            bmp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Writes each material's 1-based position next to its band. Vertical stacks are labeled in the
    ''' right margin at each band's middle; horizontal layouts are labeled along the bottom edge of
    ''' the frame, centered on each band. The orientation comes from par.Orient.
    ''' </summary>
    Public Shared Sub ScriviGraf(ByRef g As System.Drawing.Graphics, ByRef par As ClsPareteBase, ByVal bSx As Single, ByVal bDx As Single, ByVal bSopra As Single, ByVal bSotto As Single, ByVal L As Single, ByVal H As Single)

        Dim mat As ClsMateriale

        Dim PosX As Single
        Dim PosWX As Single

        Dim PosY As Single
        Dim PosWY As Single

        Dim f As New Font("MS Sans Serif", 10)

        Dim lMat = par.materiali
        With lMat
            If .Any Then
                If par.Orient > 0 Then
                    PosX = bSx
                    PosY = bSopra
                    PosWY = H - bSopra - bSotto
                Else
                    PosX = bSx
                    PosWX = L - bSx - bDx
                    PosY = bSopra
                End If

                For i = 1 To .Count
                    mat = lMat(i - 1)

                    If par.Orient > 0 Then
                        PosWX = CSng(mat.Spess * (L - bSx - bDx) / par.Spess)
                    Else
                        PosWY = CSng(mat.Spess * (H - bSopra - bSotto) / par.Spess)
                    End If
                    Select Case par.Orient
                        Case -2, 0
                            ' The x-position L - bDx places labels just right of the frame border.
                            g.DrawString(i.ToString, f, Brushes.Black, L - bDx, PosY + PosWY / 2 - f.Size)
                            PosY += PosWY
                        Case -1
                            g.DrawString(i.ToString, f, Brushes.Black, L - bDx, H - bSotto + bSopra - PosY - PosWY / 2 - f.Size / 2)
                            PosY += PosWY
                        Case Else
                            g.DrawString(i.ToString, f, Brushes.Black, PosX + PosWX / 2 - f.Size / 2, H - bSotto - f.Size)
                            PosX += PosWX
                    End Select
                Next
                lMat = Nothing
                g.Flush()
            End If
        End With
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Averages vett over the giorni*24 + 1 positions centered on Index, wrapping at the ends.
    ''' Example: with Length 8760, Index 0 and giorni 1, i runs from -12 to 12, and -12 wraps to
    ''' 8747.
    ''' </summary>
    Public Shared Function ValMediaGiorni(ByRef vett() As Double, ByVal Index As Integer, ByVal giorni As Double) As Double
        Dim indI As Double = Index - 0.5 * giorni * 24
        Dim indF As Double = Index + 0.5 * giorni * 24
        Dim indC As Integer
        For i As Double = indI To indF
            indC = CInt(i)
            If indC < 0 Then
                indC += vett.Length - 1
            ElseIf indC > vett.Length - 1 Then
                indC -= vett.Length - 1
            End If
            ValMediaGiorni += vett(indC)
        Next
        ' The divisor equals the number of loop steps only when giorni*24 is a whole number.
        ValMediaGiorni = ValMediaGiorni / (giorni * 24 + 1)

    End Function

    ''' <summary>
    ''' Passing column 0 always triggers a search for the first checkbox column. If no such column
    ''' exists, IndexOf returns -1. The checkbox is centered in that column's header cell, using
    ''' coordinates in the grid's parent, so chkSel must share the grid's container.
    ''' </summary>
    Public Shared Sub DisegnaChkSelInGrd(ByRef chkSel As CheckBox, ByRef grd As DataGridView, ByVal col As Color, Optional ByVal column As Integer = 0)
        If column = 0 Then column = grd.Columns.IndexOf((From c In grd.Columns.OfType(Of DataGridViewCheckBoxColumn) Select c).FirstOrDefault)
        ' A row index of -1 addresses the column header cell.
        Dim r As Rectangle = grd.GetCellDisplayRectangle(column, -1, True)
        Dim w As Integer = CInt((r.Width - chkSel.Width - 0.5) / 2)
        Dim h As Integer = CInt((r.Height - chkSel.Height) / 2)
        With chkSel
            .Location = New Point(grd.Location.X + r.Location.X + w, grd.Location.Y + r.Location.Y + h)
            .BackColor = col
        End With
    End Sub


End Class
