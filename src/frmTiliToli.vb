' Runs a sliding-tile picture puzzle: on load the form takes the picture and grid size from
' frmMenu, cuts the picture into pieces, builds a picture box with a number label for every cell,
' and shuffles. Melyik holds the piece index shown in each cell, with 100 marking the empty cell,
' whose position is kept in LyukX and LyukY. Keyboard and mouse input both go through Mozgat,
' which moves the empty cell one step and then has KeszE check for a solved grid. Kijelzes redraws
' every cell from Melyik after each input.
Imports System.Math

Public Class frmTiliToli

    Public Kep As Image
    ''' <summary>
    ''' Pieces are stored row by row at index x + y * OszlopDb, so a 3 by 3 grid uses indexes 0 to
    ''' 8.
    ''' </summary>
    Public KepDarab(25) As System.Drawing.Bitmap
    Public SorDb As Integer, OszlopDb As Integer
    Public MeretX As Integer, MeretY As Integer, DarabMeretX As Integer, DarabMeretY As Integer
    Public Doboz(5, 5) As PictureBox, Cimke(5, 5) As Label
    Public LyukX As Byte, LyukY As Byte
    ''' <summary>
    ''' Cell (x, y) is in its home position when it holds x + y * OszlopDb; the value 100 never
    ''' indexes a piece and stands for the empty cell.
    ''' </summary>
    Public Melyik(5, 5) As Byte
    ''' <summary>
    ''' True while tiles may be moved; KeszE clears it once the grid is solved, after which only
    ''' Space (reshuffle) has an effect.
    ''' </summary>
    Public Jatekban As Boolean

    Private Sub frmTiliToli_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmMenu.Show()
    End Sub

    Private Function CropBitmap(ByRef bmp As Bitmap, ByVal cropX As Integer, ByVal cropY As Integer, ByVal cropWidth As Integer, ByVal cropHeight As Integer) As Bitmap
        Dim rect As New Rectangle(cropX, cropY, cropWidth, cropHeight)
        Return bmp.Clone(rect, bmp.PixelFormat)
    End Function

    ''' <summary>
    ''' Every piece gets the integer-divided size, and piece x is shifted right by Min(x, remainder)
    ''' pixels; for a 101-pixel width in 3 columns the pieces are 33 wide and start at 0, 34 and 68.
    ''' </summary>
    Private Sub Felvag()
        Dim x As Integer, y As Integer
        DarabMeretX = MeretX \ OszlopDb
        DarabMeretY = MeretY \ SorDb

        For x = 0 To OszlopDb - 1
            For y = 0 To SorDb - 1
                KepDarab(x + y * OszlopDb) = CropBitmap(Kep, x * DarabMeretX + Min(x, MeretX Mod DarabMeretX), y * DarabMeretY + Min(y, MeretY Mod DarabMeretY), DarabMeretX, DarabMeretY)
            Next y
        Next x
    End Sub
    Public Sub Kijelzes()

        Dim x As Integer, y As Integer

        For x = 0 To OszlopDb - 1
            For y = 0 To SorDb - 1
                ' The empty cell shows neither image nor number.
                If Melyik(x, y) = 100 Then
                    Doboz(x, y).Image = Nothing
                    Cimke(x, y).Text = ""
                Else
                    Doboz(x, y).Image = KepDarab(Melyik(x, y))
                    If frmMenu.Szamozas Then
                        ' Labels are 1-based, so piece 0 is shown as 1.
                        Cimke(x, y).Text = Melyik(x, y) + 1
                    Else
                        Cimke(x, y).Text = ""
                    End If
                End If
            Next y
        Next x
        If Jatekban Then
            lblAllapot.Text = ""
        Else
            lblAllapot.Text = "Sikerült! Újrakeverés: Space"
        End If
    End Sub
    ''' <summary>
    ''' Shuffles by 1000 random one-step moves of the empty cell, so the result is always reachable
    ''' from the solved layout; moves against an edge do nothing in Mozgat.
    ''' </summary>
    Public Sub Keveres()
        Dim i As Integer, j As Integer
        Dim r As New Random
        For i = 1 To 1000
            j = r.Next(1, 5) - 1
            Select Case j
                Case 0
                    Mozgat("J")
                Case 1
                    Mozgat("B")
                Case 2
                    Mozgat("F")
                Case 3
                    Mozgat("L")
            End Select
        Next i
        ' If the shuffle happened to end solved, KeszE has filled the gap and ended the game.
        Jatekban = Melyik(LyukX, LyukY) = 100
    End Sub
    ''' <summary>
    ''' Only checks when the empty cell sits in the bottom-right corner, because that is where it
    ''' belongs in the solved layout.
    ''' </summary>
    Public Sub KeszE()
        Dim i As Integer, j As Integer
        If LyukX <> OszlopDb - 1 Or LyukY <> SorDb - 1 Then
            Exit Sub
        End If
        For i = 0 To OszlopDb - 1
            For j = 0 To SorDb - 1
                ' Every non-empty cell must hold its home index x + y * OszlopDb.
                If Melyik(i, j) <> j * OszlopDb + i And Melyik(i, j) <> 100 Then
                    Exit Sub
                End If
            Next j
        Next i
        ' Fills the empty corner with the last piece, index 8 for a 3 by 3 grid, so the whole
        ' picture is shown once solved.
        Melyik(OszlopDb - 1, SorDb - 1) = SorDb * OszlopDb - 1
        Jatekban = False
        Kijelzes()
    End Sub
    ''' <summary>
    ''' Irany names the direction the empty cell moves: J left, B right, L up, F down; the
    ''' neighbouring tile slides into the old empty cell.
    ''' </summary>
    Public Sub Mozgat(ByVal Irany As Char)
        Select Case Irany
            Case "J"
                If LyukX > 0 Then
                    Melyik(LyukX, LyukY) = Melyik(LyukX - 1, LyukY)
                    Melyik(LyukX - 1, LyukY) = 100
                    LyukX = LyukX - 1
                End If
            Case "B"
                If LyukX < OszlopDb - 1 Then
                    Melyik(LyukX, LyukY) = Melyik(LyukX + 1, LyukY)
                    Melyik(LyukX + 1, LyukY) = 100
                    LyukX = LyukX + 1
                End If
            Case "L"
                If LyukY > 0 Then
                    Melyik(LyukX, LyukY) = Melyik(LyukX, LyukY - 1)
                    Melyik(LyukX, LyukY - 1) = 100
                    LyukY = LyukY - 1
                End If
            Case "F"
                If LyukY < SorDb - 1 Then
                    Melyik(LyukX, LyukY) = Melyik(LyukX, LyukY + 1)
                    Melyik(LyukX, LyukY + 1) = 100
                    LyukY = LyukY + 1
                End If
        End Select
        KeszE()
    End Sub

    ''' <summary>
    ''' An arrow key moves a tile in the arrow's direction, so Right moves the empty cell left with
    ''' J; WASD work the same way.
    ''' </summary>
    Private Sub frmTiliToli_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Right, Keys.D
                If Jatekban Then
                    Mozgat("J")
                End If
            Case Keys.Left, Keys.A
                If Jatekban Then
                    Mozgat("B")
                End If
            Case Keys.Up, Keys.W
                If Jatekban Then
                    Mozgat("F")
                End If
            Case Keys.Down, Keys.S
                If Jatekban Then
                    Mozgat("L")
                End If
            Case Keys.Space
                Keveres()
        End Select
        Kijelzes()

    End Sub

    Private Sub frmTiliToli_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim x As Integer, y As Integer
        Randomize()
        Kep = frmMenu.Kep
        SorDb = frmMenu.SorDb
        OszlopDb = frmMenu.OszlopDb
        MeretX = Kep.Width
        MeretY = Kep.Height
        Felvag()

        ' The window fits all pieces with 3-pixel gaps between cells, plus a 10-pixel margin on
        ' each side and extra room for the frame and the status label.
        Me.Size = New Point(20 + DarabMeretX * OszlopDb + 3 * (OszlopDb - 1) + 16, 20 + DarabMeretY * SorDb + 3 * (SorDb - 1) + 60)

        For x = 0 To OszlopDb - 1
            For y = 0 To SorDb - 1
                Melyik(x, y) = x + y * OszlopDb
                Doboz(x, y) = New PictureBox
                Doboz(x, y).Location = New Point(10 + (DarabMeretX + 3) * x, 10 + (DarabMeretY + 3) * y)
                Doboz(x, y).Size = New Point(DarabMeretX, DarabMeretY)
                ' The tag stores the grid position as 100 * x + y, which DobozKatt decodes; cell
                ' (2, 3) gets 203.
                Doboz(x, y).Tag = 100 * x + y
                Cimke(x, y) = New Label
                AddHandler Doboz(x, y).MouseDown, AddressOf Me.DobozKatt
                Me.Controls.Add(Doboz(x, y))
                ' Each label sits inside its picture box and has the same handler and tag, so
                ' clicking the number acts like clicking the tile.
                Doboz(x, y).Controls.Add(Cimke(x, y))
                Cimke(x, y).Location = New Point(DarabMeretX \ 2 - 12, DarabMeretY \ 2 - 12)
                Cimke(x, y).TextAlign = ContentAlignment.MiddleCenter
                Cimke(x, y).Font = New Font("Arial", 14)
                Cimke(x, y).AutoSize = True
                Cimke(x, y).Tag = 100 * x + y
                Cimke(x, y).BackColor = Color.Transparent
                Cimke(x, y).ForeColor = Color.Black
                Cimke(x, y).BringToFront()
                AddHandler Cimke(x, y).MouseDown, AddressOf Me.DobozKatt
            Next y
        Next x
        ' The game starts solved with the bottom-right cell empty, then shuffles from there.
        LyukX = OszlopDb - 1
        LyukY = SorDb - 1
        Melyik(LyukX, LyukY) = 100

        Keveres()

        Kijelzes()
    End Sub

    ''' <summary>
    ''' A click on a tile in the same row or column as the empty cell slides every tile between
    ''' them; clicks elsewhere, or on the empty cell, change nothing.
    ''' </summary>
    Private Sub DobozKatt(sender As Object, e As System.EventArgs)
        If Jatekban = False Then
            Exit Sub
        End If

        Dim tag = sender.tag
        Dim aktx As Integer, akty As Integer

        ' Decodes the tag, for example 203 gives column 2 and row 3.
        aktx = tag \ 100
        akty = tag - aktx * 100

        Dim i As Integer, j As Byte

        ' The empty cell is moved repeatedly toward the clicked cell until it reaches it, one
        ' Mozgat step per cell of distance.
        If LyukX = aktx Then
            If LyukY < akty Then
                j = akty - LyukY
                For i = 1 To j
                    Mozgat("F")
                Next i
            ElseIf LyukY > akty Then
                j = LyukY - akty
                For i = 1 To j
                    Mozgat("L")
                Next i
            End If
        ElseIf LyukY = akty Then
            If LyukX < aktx Then
                j = aktx - LyukX
                For i = 1 To j
                    Mozgat("B")
                Next i
            ElseIf LyukX > aktx Then
                j = LyukX - aktx
                For i = 1 To j
                    Mozgat("J")
                Next i
            End If
        End If
        Kijelzes()
    End Sub


End Class
