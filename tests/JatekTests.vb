<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays the program through its default form instances, as a user would. A timer answers the
''' windows that a click opens: the file dialog with its Open button, a message box is read and
''' closed.
''' </summary>
Public Class JatekTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, so the pictures saved by
    ''' one test never share a folder with those of another.
    ''' </summary>
    Private ReadOnly Mappa As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    ''' <summary>"Caption: text" of each message box answered</summary>
    Private ReadOnly Uzenetek As New List(Of String)

    Private ReadOnly Property Menu As frmMenu
        Get
            ' The VB default instance: as long as the form is not disposed, every call returns the
            ' same menu object, so the tests and the program act on one object.
            Return Global.tilitoli.My.Forms.frmMenu
        End Get
    End Property

    ''' <summary>The menu is open, as the program keeps it.</summary>
    Public Sub New()
        ' xUnit constructs the class anew for every test, so each test starts with the menu shown.
        Menu.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The collection is copied with ToArray because closing a form removes it from OpenForms
        ' while the loop runs; Reverse closes the forms opened last before those opened earlier.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
            f.Close()
        Next
    End Sub

    ''' <summary>Saves a picture whose pixel (x, y) has red x and green y. Mono's file dialog
    ''' deadlocks when Open is pressed while it still makes thumbnails of the folder's pictures, so
    ''' the name has no picture extension.</summary>
    Private Function Kep(w As Integer, h As Integer) As String
        Dim bmp As New Bitmap(w, h)
        For x = 0 To w - 1
            For y = 0 To h - 1
                ' Pixel (x, y) gets red x Mod 256 and green y Mod 256, so the first pixel of a cut
                ' tile shows where the tile started; beyond 255 the values wrap, e.g. x = 300
                ' gives red 44.
                bmp.SetPixel(x, y, Color.FromArgb(x Mod 256, y Mod 256, 0))
            Next
        Next
        ' For w = 400 and h = 300 the file is named "400x300.kep", which the tests then expect to
        ' see in lblKep; the content is PNG whatever the extension.
        Dim ut = IO.Path.Combine(Mappa, w & "x" & h & ".kep")
        bmp.Save(ut, Imaging.ImageFormat.Png)
        Return ut
    End Function

    Private Sub Kattint(gomb As Button)
        Dim t As New Timer With {.Interval = 50}
        ' The tick handler runs only while a message loop pumps, that is, while the window opened
        ' by the click is running its own loop, so it answers that window from inside
        ' PerformClick.
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    ' The program's own forms and hidden ones are skipped, so only the file dialog
                    ' and message boxes are answered.
                    If TypeOf f Is frmMenu OrElse TypeOf f Is frmTiliToli OrElse Not f.Visible Then Continue For
                    If f.Text = "Válasszon képet!" Then
                        f.AcceptButton.PerformClick()
                    Else
                        ' The text is read from the non-public instance field msgbox_text of the
                        ' box's form type; if that type has no such field, GetField returns
                        ' Nothing and GetValue throws.
                        Uzenetek.Add(f.Text & ": " & f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                        f.Close()
                    End If
                Next
            End Sub
        t.Start()
        gomb.PerformClick()
        ' By now PerformClick has returned, so any window the click opened has been answered and
        ' closed; if no window opened, the timer has never ticked.
        t.Dispose()
    End Sub

    Private Sub Tallozas(fajl As String)
        ' The dialog opens with this name already filled in, so its Open button chosen by Kattint
        ' selects exactly this file.
        Menu.ofdKepValasztas.FileName = fajl
        Kattint(Menu.btnTallozas)
    End Sub

    Private Function Jatek(sor As Integer, oszlop As Integer, szamozas As Boolean, Optional w As Integer = 400, Optional h As Integer = 300) As frmTiliToli
        Menu.nudSorDb.Value = sor
        Menu.nudOszlopDb.Value = oszlop
        Menu.chkSzamozas.Checked = szamozas
        Tallozas(Kep(w, h))
        Kattint(Menu.btnKezdes)
        Return Global.tilitoli.My.Forms.frmTiliToli
    End Function

    ''' <summary>Lays the board out solved but for the gap at (x, y), whose own tile stands in the
    ''' bottom-right cell.</summary>
    Private Sub Allas(j As frmTiliToli, x As Integer, y As Integer)
        For i = 0 To j.OszlopDb - 1
            For k = 0 To j.SorDb - 1
                ' A cell holds the row-major index of its tile, and 100 marks the gap; on a 4x4
                ' board cell (1, 2) holds 1 + 2 * 4 = 9.
                j.Melyik(i, k) = i + k * j.OszlopDb
            Next
        Next
        ' This runs before the gap is written so that when (x, y) is itself the bottom-right cell,
        ' the next line overwrites it with 100 and the board is fully solved; e.g. Allas(j, 1, 1)
        ' on 4x4 puts 5 into cell (3, 3).
        j.Melyik(j.OszlopDb - 1, j.SorDb - 1) = x + y * j.OszlopDb
        j.Melyik(x, y) = 100
        j.LyukX = x
        j.LyukY = y
        j.Jatekban = True
    End Sub

    Private Shared Sub Esemeny(c As Control, nev As String, e As EventArgs)
        ' The protected On method of Control is called through reflection, so the form handles the
        ' key or mouse event as if it came from the user, without a real window message.
        GetType(Control).GetMethod(nev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Private Shared Sub Billentyu(j As frmTiliToli, ParamArray kodok As Keys())
        For Each k In kodok
            Esemeny(j, "OnKeyDown", New KeyEventArgs(k))
        Next
    End Sub

    Private Shared Sub Katt(c As Control)
        ' One left click at point (5, 5) inside the control, with no wheel movement.
        Esemeny(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>The board as a string, row by row, the gap as "_".</summary>
    Private Shared Function Tabla(j As frmTiliToli) As String
        Dim s = ""
        For y = 0 To j.SorDb - 1
            For x = 0 To j.OszlopDb - 1
                ' Cells are joined with spaces and each row ends with "/", e.g. "0 1/_ 2/" for a
                ' 2x2 board with the gap at (0, 1).
                s &= If(j.Melyik(x, y) = 100, "_", CStr(j.Melyik(x, y))) & If(x < j.OszlopDb - 1, " ", "/")
            Next
        Next
        Return s
    End Function

    ''' <summary>Every tile once, and one gap, where LyukX and LyukY point.</summary>
    Private Shared Sub Ervenyes(j As frmTiliToli)
        Dim ertekek As New List(Of Integer)
        For x = 0 To j.OszlopDb - 1
            For y = 0 To j.SorDb - 1
                ertekek.Add(j.Melyik(x, y))
            Next
        Next
        ertekek.Sort()
        ' Range(0, n - 1) yields 0 to n - 2, because one of the n cells is the gap; for 15 cells
        ' that is 0 to 13 plus 100, compared with the list sorted so any order passes.
        Assert.Equal(Enumerable.Range(0, j.OszlopDb * j.SorDb - 1).Concat({100}), ertekek)
        Assert.Equal(100, j.Melyik(j.LyukX, j.LyukY))
    End Sub

    <Fact>
    Public Sub Start_OpensMenuAsMainForm()
        ' The program makes its own menu.
        Menu.Close()
        ' The row and column counts are Decimal (0D) because NumericUpDown.Value is Decimal.
        Dim cim = "", kep = "", sor = 0D, oszlop = 0D, szamozas = False, alapPeldany = False
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                ' The timer is stopped first so the handler runs only once, even if closing the
                ' form pumps messages again.
                t.Stop()
                Dim m = Application.OpenForms.OfType(Of frmMenu)().Single()
                ' The program must show the VB default instance, not a menu object of its own.
                alapPeldany = m Is Menu
                cim = m.Text : kep = m.lblKep.Text : sor = m.nudSorDb.Value : oszlop = m.nudOszlopDb.Value : szamozas = m.chkSzamozas.Checked
                m.Close()
            End Sub
        t.Start()
        ' Returns only once closing the main form has ended the program.
        Global.tilitoli.My.MyApplication.Main({})
        Assert.True(alapPeldany)
        Assert.Equal("Tili-toli - Menü", cim)
        Assert.Equal("Kép: nincs kiválasztva", kep)
        Assert.Equal(4D, sor)
        Assert.Equal(4D, oszlop)
        Assert.True(szamozas)
    End Sub

    <Fact>
    Public Sub ChoosePicture_TakesRightSizeRefusesOthers()
        Dim jo = Kep(400, 300)
        Tallozas(jo)
        Assert.Equal("Kép: 400x300.kep", Menu.lblKep.Text)
        Assert.Equal(jo, Menu.KepFajlNev)
        Assert.Empty(Uzenetek)

        Tallozas(Kep(100, 120))
        Assert.Equal({"Rossz méretű kép: Ez a kép 100*120 méretű. Mindkét méretnek 160 és 840 közé kell esnie!"}, Uzenetek)
        Assert.Equal("Kép: nincs kiválasztva", Menu.lblKep.Text)
        Assert.Equal("-", Menu.KepFajlNev)

        Tallozas(jo)
        Dim szoveg = IO.Path.Combine(Mappa, "nem-kep.txt")
        IO.File.WriteAllText(szoveg, "nem kép")
        Tallozas(szoveg)
        Assert.Equal("Rossz fájl: A kiválasztott fájl nem kép!", Uzenetek.Last())
        Assert.Equal("Kép: nincs kiválasztva", Menu.lblKep.Text)
        Kattint(Menu.btnKezdes)
        Assert.Equal("Hiányzó kép: Nincsen kiválasztva a kép!", Uzenetek.Last())
        Assert.Empty(Application.OpenForms.OfType(Of frmTiliToli)())
    End Sub

    <Fact>
    Public Sub ChoosePicture_SizeLimitsAreInclusive()
        Tallozas(Kep(160, 840))
        Assert.Equal("Kép: 160x840.kep", Menu.lblKep.Text)
        Tallozas(Kep(841, 160))
        Assert.Equal("Kép: nincs kiválasztva", Menu.lblKep.Text)
        Assert.StartsWith("Rossz méretű kép: Ez a kép 841*160", Uzenetek.Single())
    End Sub

    <Fact>
    Public Sub Start_CutsAndShufflesPicture()
        ' 163 = 5 * 32 + 3 and 160 = 3 * 53 + 1: the spare pixels go to the first tiles.
        Dim j = Jatek(3, 5, False, 163, 160)
        Assert.Empty(Uzenetek)
        Assert.False(Menu.Visible)
        Assert.True(j.Visible)
        ' Tile widths here are 33, 33, 33, 32, 32, hence the starts 0, 33, 66, 99, 131; heights
        ' 54, 53, 53 give 0, 54, 107, while every piece keeps the common size 32x53.
        Dim kezdX = {0, 33, 66, 99, 131}, kezdY = {0, 54, 107}
        For x = 0 To 4
            For y = 0 To 2
                Dim darab = j.KepDarab(x + y * 5)
                Assert.Equal(New Size(32, 53), darab.Size)
                Assert.Equal(Color.FromArgb(kezdX(x), kezdY(y), 0).ToArgb(), darab.GetPixel(0, 0).ToArgb())
            Next
        Next
        Ervenyes(j)
        Assert.True(j.Jatekban)
        Assert.Equal(15, j.Controls.OfType(Of PictureBox)().Count())
        For x = 0 To 4
            For y = 0 To 2
                ' Assert.Same checks that each box shows the very Bitmap of the tile its cell
                ' names, and that the gap's box shows no image.
                Assert.Same(If(j.Melyik(x, y) = 100, Nothing, j.KepDarab(j.Melyik(x, y))), j.Doboz(x, y).Image)
                Assert.Equal("", j.Cimke(x, y).Text)
            Next
        Next
    End Sub

    <Fact>
    Public Sub Keys_SlideTileIntoGap()
        Dim j = Jatek(4, 4, True)
        Allas(j, 1, 1)
        ' With the gap at (1, 1), Right moves tile 4 from (0, 1) rightwards into the gap, so the
        ' gap goes to (0, 1).
        Billentyu(j, Keys.Right)
        Assert.Equal("0 1 2 3/_ 4 6 7/8 9 10 11/12 13 14 5/", Tabla(j))
        Assert.Same(j.KepDarab(4), j.Doboz(1, 1).Image)
        Assert.Equal("5", j.Cimke(1, 1).Text)
        ' The second Right finds no tile left of the gap and changes nothing; A then acts as Left
        ' and brings the gap back to (1, 1).
        Billentyu(j, Keys.Right, Keys.A)
        Assert.Equal("0 1 2 3/4 _ 6 7/8 9 10 11/12 13 14 5/", Tabla(j))
        Billentyu(j, Keys.Left)
        Assert.Equal("0 1 2 3/4 6 _ 7/8 9 10 11/12 13 14 5/", Tabla(j))
        Billentyu(j, Keys.D, Keys.Up)
        Assert.Equal("0 1 2 3/4 9 6 7/8 _ 10 11/12 13 14 5/", Tabla(j))
        ' Down moves tile 9 down into the gap at (1, 1), and W, acting as Up, moves it back, so
        ' the board is unchanged.
        Billentyu(j, Keys.Down, Keys.W)
        Assert.Equal("0 1 2 3/4 9 6 7/8 _ 10 11/12 13 14 5/", Tabla(j))
        ' Two presses of S move the gap up to row 0; the third has no tile above it and is
        ' ignored.
        Billentyu(j, Keys.S, Keys.S, Keys.S)
        Assert.Equal("0 _ 2 3/4 1 6 7/8 9 10 11/12 13 14 5/", Tabla(j))
    End Sub

    <Fact>
    Public Sub Mouse_SlidesTilesBetweenClickAndGap()
        Dim j = Jatek(4, 4, True)
        Allas(j, 1, 1)
        ' The click is on the gap's row three cells away, so tiles 6 and 7 both shift left one
        ' step and the gap lands on the clicked cell.
        Katt(j.Doboz(3, 1))
        Assert.Equal("0 1 2 3/4 6 7 _/8 9 10 11/12 13 14 5/", Tabla(j))
        ' Clicking a label acts like clicking its box: tiles 11 and 5 in column 3 shift up.
        Katt(j.Cimke(3, 3))
        Assert.Equal("0 1 2 3/4 6 7 11/8 9 10 5/12 13 14 _/", Tabla(j))
        Katt(j.Doboz(1, 3))
        Assert.Equal("0 1 2 3/4 6 7 11/8 9 10 5/12 _ 13 14/", Tabla(j))
        Katt(j.Doboz(1, 0))
        Assert.Equal("0 _ 2 3/4 1 7 11/8 6 10 5/12 9 13 14/", Tabla(j))
        ' (3, 3) shares neither row nor column with the gap at (1, 0), and the next click is on
        ' the gap itself, so both are ignored.
        Katt(j.Doboz(3, 3))
        Katt(j.Doboz(1, 0))
        Assert.Equal("0 _ 2 3/4 1 7 11/8 6 10 5/12 9 13 14/", Tabla(j))
        Assert.Same(j.KepDarab(6), j.Doboz(1, 2).Image)
    End Sub

    <Fact>
    Public Sub Win_ShowsWholePictureAndStopsSlides()
        Dim j = Jatek(4, 4, True)
        Allas(j, 3, 2)
        ' Tile 11 moves up from (3, 3) into the gap at (3, 2), which solves the board, so the
        ' former gap cell then shows the last piece, 15.
        Billentyu(j, Keys.Up)
        Assert.False(j.Jatekban)
        Assert.Equal("0 1 2 3/4 5 6 7/8 9 10 11/12 13 14 15/", Tabla(j))
        Assert.Same(j.KepDarab(15), j.Doboz(3, 3).Image)
        Assert.Equal("Sikerült! Újrakeverés: Space", j.lblAllapot.Text)
        ' After the win, neither keys nor clicks move tiles any more.
        Billentyu(j, Keys.Down, Keys.Right)
        Katt(j.Doboz(3, 0))
        Assert.Equal("0 1 2 3/4 5 6 7/8 9 10 11/12 13 14 15/", Tabla(j))
    End Sub

    <Fact>
    Public Sub Win_NeedsEveryTileInPlace()
        Dim j = Jatek(4, 4, True)
        Allas(j, 3, 2)
        ' Tiles 0 and 1 are swapped, so the last move leaves every cell in place but these two and
        ' must not count as a win.
        j.Melyik(0, 0) = 1
        j.Melyik(1, 0) = 0
        Billentyu(j, Keys.Up)
        Assert.True(j.Jatekban)
        Assert.Equal("1 0 2 3/4 5 6 7/8 9 10 11/12 13 14 _/", Tabla(j))
        Assert.Equal("", j.lblAllapot.Text)
    End Sub

    <Fact>
    Public Sub Space_Reshuffles()
        Dim j = Jatek(4, 4, True)
        Allas(j, 3, 2)
        ' Space after the win starts a fresh game with a shuffled, valid board.
        Billentyu(j, Keys.Up, Keys.Space)
        Assert.True(j.Jatekban)
        Assert.Equal("", j.lblAllapot.Text)
        Ervenyes(j)
    End Sub

    <Fact>
    Public Sub Close_ShowsMenuAgainWithChoicesKept()
        Dim j = Jatek(3, 4, True)
        j.Close()
        Assert.True(Menu.Visible)
        Assert.Equal(3D, Menu.nudSorDb.Value)
        Assert.Equal("Kép: 400x300.kep", Menu.lblKep.Text)
        Kattint(Menu.btnKezdes)
        Dim uj = Global.tilitoli.My.Forms.frmTiliToli
        ' Closing disposed the old game form, so My.Forms returns a new instance, which still uses
        ' the kept row count.
        Assert.NotSame(j, uj)
        Assert.True(uj.Visible)
        Assert.False(Menu.Visible)
        Assert.Equal(3, uj.SorDb)
    End Sub
End Class
