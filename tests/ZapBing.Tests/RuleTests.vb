Imports System.Reflection
Imports Res = ZapBing.My.Resources.Resources

''' <summary>The rules, branches and error paths that the jobs rest on.</summary>
<TestFixture>
Public Class RuleTests

    ''' <summary>Every step queued for ImageMagick closes its quotes (Mono refuses to start one that does not).</summary>
    Private Shared Sub AssertQueuedQuotesClosed()
        ' Counts the quote characters of each queued step. An odd count fails, with the argument
        ' text as the message.
        For i = 1 To nb_change_fond_ecran
            ' For example, -x "a b" c holds 2 quotes, and 2 Mod 2 is 0.
            Assert.AreEqual(0, change_fond_ecran(i).arguments.Count(Function(c) c = """"c) Mod 2, change_fond_ecran(i).arguments)
        Next
    End Sub

    <Test>
    Public Sub SettingValues_MissingZeroOrUnreadable()
        Clean()
        Start()
        ' A missing key reads as "".
        Assert.AreEqual("", lireINI(Ini, Utilisateur, "Absent"))
        ' Only "0" reads as False; "" and "non" both read as True.
        Assert.AreEqual({True, False, True}, {string_boolean(""), string_boolean("0"), string_boolean("non")})
        ' Leading digits count and the rest is ignored, so "12abc" gives 12; no digits gives 0.
        Assert.AreEqual({0, 0, 0, 12}, {string_integer(""), string_integer("0"), string_integer("abc"), string_integer("12abc")})

        ' Out of range or unreadable values fall back at the next start.
        ecrireINI(Ini, Utilisateur, "ScrollTime", "0")
        ecrireINI(Ini, Utilisateur, "WallPaperTime", "abc")
        ' Country 9 lies past the last index, 4.
        ecrireINI(Ini, Utilisateur, "Country", "9")
        Start()
        ' The unusable values fall back to 5 minutes, 5 minutes and country 0.
        Assert.AreEqual({5, 5, 0}, {Scroll_Time, Wallpaper_Time, index_Adresse_Bing})
        ' Country 0's address is the cc=us page.
        Assert.AreEqual("http://www.bing.com/?cc=us", Settings.txt_Bing.Text)
    End Sub

    <Test>
    Public Sub CatalogueSort_OrdersTheRangeWithDuplicates()
        Dim Files() As String = {"unused", "/p/d.jpg", "/p/b.jpg", "/p/a.jpg", "/p/c.jpg", "/p/b.jpg", "/p/A.jpg"}
        ' Only indices 1 to 6 are sorted, and "unused" at index 0 stays put.
        TrierRapide_TEXTE(1, 6, Files)
        ' Both copies of b are kept. "A" sorts before "a", as in ordinal order.
        Assert.AreEqual({"unused", "/p/A.jpg", "/p/a.jpg", "/p/b.jpg", "/p/b.jpg", "/p/c.jpg", "/p/d.jpg"}, Files)
        Dim Part() As String = {"z", "c", "b", "a", "0"}
        TrierRapide_TEXTE(1, 3, Part)
        ' Sorting 1 to 3 reorders c, b, a and leaves "z" and "0" outside the range untouched.
        Assert.AreEqual({"z", "a", "b", "c", "0"}, Part)
    End Sub

    <Test>
    Public Sub XMLFile_ReadsBackWhatItWrote()
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), "catalogue.xml")
        Dim Written As New ZapBing.XMLFile
        Written.CreateRoot("xml")
        Written.CreateAttribute("xml", "fr", "ZapWallPaper")
        Written.CreateElement("xml", "Chemin")
        ' The Integer 2 is passed to a String parameter and stored as "2".
        Written.CreateAttribute("xml/Chemin", "nb", 2)
        Written.CreateElement("xml/Chemin", "Img1", "/une image/été & <hiver>.jpg")
        ' With no value, the element is written empty.
        Written.CreateElement("xml/Chemin", "Img2")
        Written.SaveFile(FilePath)
        Written.CloseFile()

        Dim Read As New ZapBing.XMLFile
        Read.OpenFile(FilePath)
        ' The attribute's string "2" converts back to the Integer 2.
        Dim Count As Integer = Read.GetAttribute("xml/Chemin", "nb")
        Assert.AreEqual(2, Count)
        Assert.AreEqual({"/une image/été & <hiver>.jpg", "", "ZapWallPaper"}, {Read.GetElementValue("xml/Chemin", "Img1"), Read.GetElementValue("xml/Chemin", "Img2"), Read.GetAttribute("xml", "fr")})
        Assert.IsNull(Read.GetElementValue("xml/Chemin", "Img3"))
        Assert.IsNull(Read.GetAttribute("xml/Chemin", "absent"))
        ' A missing node, and not just a missing attribute, also gives Nothing.
        Assert.IsNull(Read.GetAttribute("xml/Absent", "nb"))
    End Sub

    ''' <summary>The cache scan keeps large pictures on a path holding "temp", of the chosen country, under their short name.</summary>
    <Test>
    Public Sub CacheScan_SizeCountryPathAndName()
        Clean()
        ' Has no country tag of the "_FR-FR" form, yet it is kept under the short name 1234.jpg.
        MakePicture(Path.Combine(Cache, "Photo-FR1234[1].jpg"), 1920, 1080, Color.ForestGreen)
        ' 958x511 is too small to keep, like 400x300 below.
        MakePicture(Path.Combine(Cache, "Low_FR-FR8_958x511[1].jpg"), 958, 511, Color.Pink)
        MakePicture(Path.Combine(Cache, "Small_FR-FR9_400x300[1].jpg"), 400, 300, Color.Pink)
        MakePicture(Path.Combine(Cache, "Lake_DE-DE55_1920x1080[1].jpg"), 1920, 1080, Color.Navy)
        ' Three levels up from the cache, the path has no "temp" in it, so this French picture is
        ' skipped.
        MakePicture(Path.GetFullPath(Path.Combine(Cache, "..", "..", "..", "Other", "Out_FR-FR7_1920x1080[1].jpg")), 1920, 1080, Color.Pink)
        Start()
        Settings.CB_Bing.SelectedIndex = 3
        ' Called directly, without a page load, to scan the cache as it stands.
        Settings.Rechercher_Imgage_Bing()
        ' Image_Bing holds the kept copy's path in Pictures.
        Assert.AreEqual(Pictures & "1234.jpg", Image_Bing)
        CollectionAssert.AreEqual({Pictures & "1234.jpg"}, Directory.GetFiles(Pictures))

        ' Without a country in the address, every large enough picture on a "temp" path counts.
        File.Delete(Path.Combine(Cache, "Photo-FR1234[1].jpg"))
        Settings.txt_Bing.Text = "http://www.bing.com/"
        Settings.Rechercher_Imgage_Bing()
        ' With no cc in the address, the German picture counts. The small ones and the one off the
        ' "temp" path still do not.
        CollectionAssert.AreEquivalent({Pictures & "1234.jpg", Pictures & "55_1920x1080.jpg"}, Directory.GetFiles(Pictures))
        ' The catalogue is rebuilt in ordinal path order.
        CollectionAssert.AreEqual(Directory.GetFiles(Pictures).OrderBy(Function(f) f, StringComparer.Ordinal), Catalogue())
    End Sub

    ''' <summary>With Random on, each catalogued picture comes once a round, whatever the shuffle; in sequence, each in catalogue order.</summary>
    <Test>
    Public Sub RandomPictures_EachOncePerRound()
        Clean()
        For Each Name In {"a", "b", "c", "d"}
            MakePicture(Pictures & Name & ".jpg", 16, 9, Color.Red)
        Next
        Start()
        For Shuffle = 1 To 10
            ' Ten calls, so the rounds below run over ten shuffles of the four pictures.
            Sauvegarder_Configuration(Repertorie_Bing)
            For Round = 1 To 2
                Dim Shown As New List(Of String)
                For i = 1 To 4
                    ' Four calls make one round; each round must hold every catalogued picture
                    ' once.
                    Shown.Add(Rand())
                Next
                CollectionAssert.AreEquivalent(Catalogue(), Shown)
            Next
        Next
        ' Sequence mode from index -1: five calls give the four in catalogue order, then the first
        ' again.
        AutoAleatoire = False : s_image_index = -1
        Dim InOrder As New List(Of String)
        For i = 1 To 5
            InOrder.Add(Rand())
        Next
        ' Random is turned back on after the sequence check.
        AutoAleatoire = True
        CollectionAssert.AreEqual(Catalogue().Concat({Catalogue()(0)}), InOrder)
    End Sub

    ''' <summary>A random background, layout or stack spot can be any of them, the last included.</summary>
    <Test>
    Public Sub RandomChoices_ReachTheLast()
        Clean()
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Red)
        MakePicture(Path.Combine(Backgrounds, "1.jpg"), 16, 9, Color.Gold)
        MakePicture(Path.Combine(Backgrounds, "2.jpg"), 16, 9, Color.Navy)
        MakeLayout("Bing-Un", "E=1;N=Un;W=1920;H=1080;P=800;X=400;Y=200")
        MakeLayout("Bing-Deux", "E=1;N=Deux;W=1920;H=1080;P=800;X=400;Y=200")
        Start()
        Dim Used As New HashSet(Of String)
        For Each Mode In {1, 3, 0}
            Choix_wallpaper = Mode
            For i = 1 To 16
                ' Resetting the queue makes SetWallpaper's first step land at index 1.
                nb_change_fond_ecran = 0
                SetWallpaper(Pictures & "a.jpg")
                AssertQueuedQuotesClosed()
                ' In layout mode, the layout file is the first quoted text of step 1; in the other
                ' modes, it is the chosen background.
                Used.Add(If(Mode = 0, Path.GetFileName(change_fond_ecran(1).arguments.Split(""""c)(1)), Path.GetFileName(Fich_Fond_JPG)))
            Next
        Next
        ' Each pick is one of two, so with 16 draws per mode the chance of never seeing one is
        ' about 2 × (1/2)^16, about 3e-5.
        CollectionAssert.AreEquivalent({"1.jpg", "2.jpg", "Bing-Un.gif", "Bing-Deux.gif"}, Used)

        Dim Spots As New HashSet(Of Integer)
        ' Nine stack spots, 0 to 8. Over 150 draws, the chance of one never coming up is about 9 ×
        ' (8/9)^150, about 2e-7.
        nb_pile_all = 9
        For i = 1 To 150
            Image_Fond_Photo_XY("photo.png", "pile.jpg", "pile.jpg")
            Spots.Add(nb_pile)
        Next
        CollectionAssert.AreEquivalent(Enumerable.Range(0, 9), Spots)
        ' Clears the steps that the stack draws queued.
        nb_change_fond_ecran = 0
    End Sub

    ''' <summary>A chosen background that is gone leaves the photo on the black mask.</summary>
    <Test>
    Public Sub MissingBackground_BlackMask()
        Clean()
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Red)
        MakePicture(Path.Combine(Backgrounds, "Or.jpg"), 160, 90, Color.Gold)
        Start()
        UserClick(Settings.chk_random)
        ' The background is deleted after the start, so the choice list still names it.
        File.Delete(Path.Combine(Backgrounds, "Or.jpg"))
        For Each Mode In {1, 3}
            Settings.cmb_wallpaper.SelectedIndex = Mode
            ' Choice 1 is the deleted Or.jpg.
            Settings.cmb_Choice.SelectedIndex = 1
            UserClick(Settings.btn_change_wallpaper)
            Dim Wallpaper As String = Path.Combine(Work, "WallPaper.jpg")
            ' The corner shows the black mask where the missing background would be, while the
            ' centre holds the red photo.
            Assert.That(Near(Pixel(Wallpaper, 5, 5), Color.Black), "mode " & Mode)
            Assert.That(Near(Pixel(Wallpaper, 960, 540), Color.Red), "mode " & Mode)
        Next
    End Sub

    ''' <summary>Layouts come from both folders; a missing photo folder is cleared, a settings file without its picture deleted.</summary>
    <Test>
    Public Sub Layouts_Loading()
        Clean()
        ' R names a photo folder that does not exist; it is cleared to "" and written back to the
        ' layout's settings file.
        MakeLayout("Bing-Ici", "E=1;N=Ici;W=1920;H=1080;P=800;X=400;Y=200;R=/nulle/part")
        Directory.CreateDirectory(Layouts)
        ' A settings file with no matching .gif is deleted, not counted.
        File.WriteAllText(Path.Combine(Layouts, "Bing-Seul.ini"), "[Scrap]" & vbCrLf & "E=1" & vbCrLf)
        ' Layouts are also read from the second folder, "2".
        Dim Own As String = Path.Combine(ZapWallPaper, "Scrapbooking", "2", "1.78")
        MakePicture(Path.Combine(Own, "Bing-Perso.gif"), 24, 13, Color.Orchid)
        File.WriteAllText(Path.Combine(Own, "Bing-Perso.ini"), "[Scrap]" & vbCrLf & "E=1" & vbCrLf & "N=Perso" & vbCrLf & "R=" & Own & vbCrLf)
        Start()
        ' Two layouts: the one without a picture is not counted.
        Assert.AreEqual(2, NB_Scrap)
        Assert.AreEqual({"1: Ici", "2: Perso"}, {Scraps(1).Nom_cmb, Scraps(2).Nom_cmb})
        Assert.AreEqual({"", Own}, {Scraps(1).Repertoire_Photo, Scraps(2).Repertoire_Photo})
        Assert.AreEqual({"", "1.87"}, {lireINI(Path.Combine(Layouts, "Bing-Ici.ini"), "Scrap", "R"), Scraps(2).Ratio})
        Assert.IsFalse(File.Exists(Path.Combine(Layouts, "Bing-Seul.ini")))
        ' The choice list repeats the layout names after its "Aléatoire" entry.
        CollectionAssert.AreEqual({"Aléatoire", "1: Ici", "2: Perso"}, Settings.cmb_Choice.Items)
    End Sub

    ''' <summary>The photo's slot in a layout, from its design size, scale, ratio and place, on a 1920x1080 screen.</summary>
    <Test>
    Public Sub ScrapGeometry_On1920x1080()
        Clean()
        MakePicture(Pictures & "a.jpg", 1920, 1080, Color.Red)
        MakeLayout("Bing-Cadre", "E=1;N=Cadre;W=2400;H=1350;P=1000;P2=1.5;X=600;Y=300")
        Start()
        ' Resets the queue so Wallpaper_Scrap's five steps sit at indices 1 to 5.
        nb_change_fond_ecran = 0
        Wallpaper_Scrap(Pictures & "a.jpg", "wallpaper.jpg", 1)
        Assert.AreEqual(5, nb_change_fond_ecran)
        AssertQueuedQuotesClosed()
        ' Step 1 scales the photo to the 1920x1080 screen.
        StringAssert.Contains("-resize 1920x1080 ", change_fond_ecran(1).arguments)
        ' The design width is 2400 and the screen 1920, a scale of 0.8. P=1000 gives 800, and 800
        ' / 1.5 (P2) gives 533.
        StringAssert.Contains("-resize 560x398 -gravity center -extent 800x533 ", change_fond_ecran(3).arguments)
        ' X=600 and Y=300 scaled by 0.8 place the photo at +480+240.
        StringAssert.StartsWith("-geometry +480+240 ", change_fond_ecran(4).arguments)
        ' Clears the queued steps so none remain after the test.
        nb_change_fond_ecran = 0
    End Sub

    ''' <summary>Timer_Scroll, once its minutes are up, takes the next country (after the fifth, the first) and loads its page.</summary>
    <Test>
    Public Sub ScrollTimer_NextCountryWraps()
        Clean()
        Start()
        ' Index 4 is the fifth and last country.
        Settings.CB_Bing.SelectedIndex = 4
        ' Setting the counter to its limit makes one tick switch the country.
        t_newimagebing = Scroll_Time * 60
        Tray.Timer_Scroll.Enabled = True
        ' One tick wraps index 4 to 0, resets the counter, saves Country 0 and loads the new page.
        ' Form2's DocumentCompleted then sets b_bing and enables Timer_bing.
        Pump(1700)
        Tray.Timer_Scroll.Enabled = False
        Assert.AreEqual({0, 0}, {Settings.CB_Bing.SelectedIndex, t_newimagebing})
        Assert.AreEqual("0", IniValue("Country"))
        Assert.That(Tray.Timer_bing.Enabled And b_bing)
        Quiet()
    End Sub

    ''' <summary>A left double-click on the tray icon changes the wallpaper; another button does not.</summary>
    <Test>
    Public Sub TrayDoubleClick_LeftOnly()
        Clean()
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Red)
        Start()
        UserClick(Settings.chk_random)
        ' Full-screen mode makes the photo fill the centre point checked below.
        Settings.cmb_wallpaper.SelectedIndex = 4
        Dim Wallpaper As String = Path.Combine(Work, "WallPaper.jpg")
        Dim DoubleClick As MethodInfo = GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' A right-button double-click changes nothing, so no wallpaper file is written.
        DoubleClick.Invoke(Tray.ntInc, {New MouseEventArgs(MouseButtons.Right, 2, 0, 0, 0)})
        Assert.IsFalse(File.Exists(Wallpaper))
        ' A left-button double-click composes and applies the red picture.
        DoubleClick.Invoke(Tray.ntInc, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
        Assert.That(Near(Pixel(Wallpaper, 960, 540), Color.Red))
        ' Random is on, so the icon is green, and the change button is enabled again afterwards.
        Assert.That(IconIs(Res.ZapBing_Vert) And Settings.btn_change_wallpaper.Enabled)
    End Sub

End Class
