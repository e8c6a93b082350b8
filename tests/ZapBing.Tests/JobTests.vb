Imports System.Xml
Imports Microsoft.Win32
Imports Res = ZapBing.My.Resources.Resources

''' <summary>One test for each job the program does, each from its real start.</summary>
<TestFixture>
Public Class JobTests

    ''' <summary>The first start writes the defaults, catalogues the pictures and loads the layouts and backgrounds.</summary>
    <Test>
    Public Sub Start_FirstRun()
        ' Deletes the ini and catalogue files, ZapWallPaper and the cache, then recreates empty
        ' Pictures and Cache folders.
        Clean()
        ' The pictures are made in the order b, c, a, so the expected a, b, c catalogue shows it
        ' is sorted by path, not by creation.
        MakePicture(Pictures & "b.jpg", 64, 36, Color.Red)
        MakePicture(Pictures & "c.jpg", 64, 36, Color.Green)
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Blue)
        ' Each ";" becomes a line of the [Scrap] section, and N=Cadre is what yields the "1:
        ' Cadre" entry.
        MakeLayout("Bing-Cadre", "E=1;N=Cadre;W=2400;H=1350;P=1000;X=600;Y=300")
        ' The only background sits in a subfolder, yet NB_Fond comes out as 1.
        MakePicture(Path.Combine(Backgrounds, "Mer", "Plage.jpg"), 64, 36, Color.Yellow)

        ' KeepTimers leaves the timers that Load starts running, so their state after a first
        ' start can be checked.
        Start(KeepTimers:=True)

        ' The vbCrLf after each pair pins the value's end. Without it, "WallPaperTime=1" would
        ' also match a line "WallPaperTime=10".
        For Each KeyValue In {"Language=Fr", "AutoStart=0", "StartMin=0", "AutoCheck=1", "ScrollTime=15", "Wallpaper=1", "Random=0", "WallPaperTime=1"}
            StringAssert.Contains(KeyValue & vbCrLf, File.ReadAllText(Ini))
        Next
        ' On a first start, with Random at 0, the tray icon is the blue one.
        Assert.That(IconIs(Res.ZapBing_Bleu))
        Assert.That(Directory.Exists(Work))
        CollectionAssert.AreEqual({Pictures & "a.jpg", Pictures & "b.jpg", Pictures & "c.jpg"}, Catalogue())
        Dim Shuffled As New XmlDocument
        Shuffled.Load(Path.Combine(ProgramFolder, "ZapBing-" & Environment.UserName & "-Random.xml"))
        ' The shuffle is random, so only the set matters: TAB00001 to TAB00003 must hold 1, 2 and
        ' 3 in some order.
        CollectionAssert.AreEquivalent({"1", "2", "3"}, {"TAB00001", "TAB00002", "TAB00003"}.Select(Function(t) Shuffled.SelectSingleNode("xml/RND/" & t).InnerText))
        Assert.AreEqual(1, NB_Scrap)
        Assert.AreEqual("1: Cadre", Scraps(1).Nom_cmb)
        Assert.AreEqual(1, NB_Fond)
        Assert.That(Settings.Visible)
        ' The French label shows that the default Language=Fr was applied to the settings window.
        Assert.AreEqual("Vérification auto", Settings.chk_AutoCheck.Text)
        Assert.That(Tray.Timer_Wallpaper.Enabled And Tray.Timer_Scroll.Enabled)

        ' A pictures folder that cannot be made stops none of the later steps.
        File.WriteAllText(Path.Combine(ZapWallPaper, "fichier"), "")
        ' The destination lies under a plain file named "fichier", so the next start cannot create
        ' it.
        ecrireINI(Ini, Utilisateur, "Destination", Path.Combine(ZapWallPaper, "fichier", "Bing") & Path.DirectorySeparatorChar)
        Start(KeepTimers:=True)
        ' The failed folder creation still lets the settings window show and the wallpaper timer
        ' start.
        Assert.That(Settings.Visible And Tray.Timer_Wallpaper.Enabled)
        ' Stops the timers this start left running, as the test ends.
        Quiet()
    End Sub

    ''' <summary>Each setting saved by its control, read back at the next start.</summary>
    <Test>
    Public Sub Settings_SavedAndShownAfterRestart()
        Clean()
        ' One background gives the choice list a second item, so index 1 can be picked in
        ' background mode below.
        MakePicture(Path.Combine(Backgrounds, "Plage.jpg"), 64, 36, Color.Yellow)
        Start()
        ' AutoStart is seen through the ZapBing value under the current user's Run key.
        Dim Run As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        With Settings
            ' Each check box starts from its first-start default. One UserClick flips it, so
            ' AutoStart, StartMin and Random end at 1, and AutoCheck and Wallpaper end at 0.
            UserClick(.chk_AutoStart)
            Assert.IsNotNull(Run.GetValue("ZapBing"))
            UserClick(.chk_StartMin)
            UserClick(.chk_AutoCheck)
            ' Turning AutoCheck off stops Timer_Scroll at once, not only at the next start.
            Assert.IsFalse(Tray.Timer_Scroll.Enabled)
            .cmb_scrollTime.SelectedIndex = .cmb_scrollTime.Items.IndexOf("30")
            UserClick(.chk_wallpaper)
            UserClick(.chk_random)
            ' With Random on, the tray icon switches to ZapBing_Vert.
            Assert.That(IconIs(Res.ZapBing_Vert))
            .cmb_WallpaperTime.SelectedIndex = .cmb_WallpaperTime.Items.IndexOf("10")
            .CB_Bing.SelectedIndex = 3
            ' Country index 3 sets the address to the cc=fr page.
            Assert.AreEqual("http://www.bing.com/?cc=fr", .txt_Bing.Text)
            .cmb_wallpaper.SelectedIndex = 1
            .cmb_Choice.SelectedIndex = 1
            ' Fermer writes every setting to the ini file; the loop below checks each one.
            UserClick(.btn_Fermer)
        End With
        For Each KeyValue In {"AutoStart=1", "StartMin=1", "AutoCheck=0", "ScrollTime=30", "Wallpaper=0", "Random=1", "WallPaperTime=10", "Country=3", "Choix_wallpaper=1", "Choix_Choice=1"}
            StringAssert.Contains(KeyValue & vbCrLf, File.ReadAllText(Ini))
        Next

        ' StartMin=1 keeps the settings window hidden. AutoCheck=0 leaves Timer_Scroll off even
        ' though KeepTimers is set.
        Start(KeepTimers:=True)
        Assert.IsFalse(Settings.Visible)
        Assert.IsFalse(Tray.Timer_Scroll.Enabled)
        ' WallPaperTime=10 comes back as 10 minutes.
        Assert.AreEqual(10, Wallpaper_Time)
        Assert.That(IconIs(Res.ZapBing_Vert))
        Quiet()
        ' The window is opened from the tray menu so its controls can be checked after the
        ' restart.
        Tray.OuvrirToolStripMenuItem.PerformClick()
        With Settings
            Assert.That(.chk_AutoStart.Checked And .chk_StartMin.Checked And .chk_random.Checked)
            Assert.IsFalse(.chk_AutoCheck.Checked Or .chk_wallpaper.Checked)
            Assert.AreEqual({"30", "10"}, {.cmb_scrollTime.Text, .cmb_WallpaperTime.Text})
            ' Country, wallpaper mode and choice come back as the indices that were saved.
            Assert.AreEqual({3, 1, 1}, {.CB_Bing.SelectedIndex, .cmb_wallpaper.SelectedIndex, .cmb_Choice.SelectedIndex})
            Assert.AreEqual("http://www.bing.com/?cc=fr", .txt_Bing.Text)
        End With
    End Sub

    ''' <summary>The best configuration button sets and saves the recommended values.</summary>
    <Test>
    Public Sub BestConfiguration_SetsAndSaves()
        Clean()
        Start()
        ' The written values differ from the first-start defaults in AutoStart, StartMin, Random
        ' and WallPaperTime, which comes back as 5. Wallpaper ends at 0.
        UserClick(Settings.btn_BestConf)
        For Each KeyValue In {"AutoStart=1", "StartMin=1", "AutoCheck=1", "ScrollTime=15", "Wallpaper=0", "Random=1", "WallPaperTime=5"}
            StringAssert.Contains(KeyValue & vbCrLf, File.ReadAllText(Ini))
        Next
        With Settings
            Assert.That(.chk_AutoStart.Checked And .chk_StartMin.Checked And .chk_AutoCheck.Checked And .chk_random.Checked)
            Assert.IsFalse(.chk_wallpaper.Checked)
            Assert.AreEqual({"15", "5"}, {.cmb_scrollTime.Text, .cmb_WallpaperTime.Text})
        End With
        ' The recommended values turn Random on, so the icon goes green.
        Assert.That(IconIs(Res.ZapBing_Vert))
    End Sub

    ''' <summary>The folder picked in the dialog is saved and catalogued anew.</summary>
    <Test>
    Public Sub DestinationFolder_SavedAndCatalogued()
        Clean()
        ' old.jpg in the default folder must be absent from the new catalogue, which proves the
        ' catalogue is rebuilt.
        MakePicture(Pictures & "old.jpg", 64, 36, Color.Red)
        Dim Other As String = Path.Combine(ZapWallPaper, "Autres")
        MakePicture(Path.Combine(Other, "x.jpg"), 64, 36, Color.Blue)
        MakePicture(Path.Combine(Other, "sous", "y.png"), 64, 36, Color.Green)
        Start()
        ' Answer arms its timer before the click, because the folder dialog is modal and the click
        ' returns only once the dialog closes. Choose sets the path, then OK accepts it.
        Answer(DialogResult.OK, Sub() Settings.Dia.SelectedPath = Other)
        UserClick(Settings.btn_select_destination)
        ' The chosen folder is shown and saved with a trailing separator.
        Assert.AreEqual(Other & Path.DirectorySeparatorChar, Settings.txt_dest.Text)
        Assert.AreEqual(Other & Path.DirectorySeparatorChar, IniValue("Destination"))
        ' Subfolders and .png files are catalogued too. "sous" sorts before "x.jpg" because the
        ' full paths are compared, and "s" comes before "x".
        CollectionAssert.AreEqual({Path.Combine(Other, "sous", "y.png"), Path.Combine(Other, "x.jpg")}, Catalogue())
    End Sub

    ''' <summary>The language menu relabels the windows, ticks its item and is saved.</summary>
    <Test>
    Public Sub Language_RelabelsAndSaves()
        Clean()
        Start()
        ' Country 3 is picked first so its label can be checked after the switch to German.
        Settings.CB_Bing.SelectedIndex = 3
        Tray.FrenchToolStripMenuItem.PerformClick()
        Assert.AreEqual({"Démarrage automatique avec Windows", "Pile Photo", "Quitter"}, {Settings.chk_AutoStart.Text, Settings.cmb_wallpaper.Items(2), Tray.QuitterToolStripMenuItem2.Text})
        Tray.AllemandToolStripMenuItem.PerformClick()
        ' All three parts are relabelled: the settings window, its wallpaper list and the tray
        ' menu.
        Assert.AreEqual({"Autostart mit Windows", "Stack Fotos", "Sprache", "Französisch"}, {Settings.chk_AutoStart.Text, Settings.cmb_wallpaper.Items(2), Tray.LangueToolStripMenuItem.Text, Settings.CB_Bing.Items(3)})
        Assert.That(Tray.AllemandToolStripMenuItem.Checked)
        Assert.IsFalse(Tray.FrenchToolStripMenuItem.Checked)
        ' Language is saved as De, while Country keeps the 3 chosen before.
        Assert.AreEqual({"De", "3"}, {IniValue("Language"), IniValue("Country")})
    End Sub

    ''' <summary>Open shows the settings, About the localized about box; Minimise and closing save the choice and hide.</summary>
    <Test>
    Public Sub TrayMenu_OpenAboutAndHide()
        Clean()
        MakePicture(Path.Combine(Backgrounds, "Plage.jpg"), 64, 36, Color.Yellow)
        Start()
        ' The window is hidden first, so the Open item is what shows it again.
        Settings.Hide()
        Tray.OuvrirToolStripMenuItem.PerformClick()
        Assert.That(Settings.Visible)
        Tray.AProposToolStripMenuItem.PerformClick()
        Pump(100)
        ' The about box is the default instance that the About item shows.
        Dim About = Global.ZapBing.My.MyProject.Forms.AboutBox
        Assert.That(About.Visible)
        ' Under French, Langue(14) is "A propos", and the description is exactly Langue(15).
        Assert.AreEqual({"A propos", Langue(15)}, {About.Text, About.TextBoxDescription.Text})
        StringAssert.StartsWith("Le moteur de recherche", About.TextBoxDescription.Text)
        About.Close()

        ' Stack mode with choice 1 makes the saved Choix_Choice "1".
        Settings.cmb_wallpaper.SelectedIndex = 2
        Settings.cmb_Choice.SelectedIndex = 1
        UserClick(Settings.btn_Fermer)
        Assert.IsFalse(Settings.Visible)
        Assert.AreEqual("1", IniValue("Choix_Choice"))
        Tray.OuvrirToolStripMenuItem.PerformClick()
        Settings.cmb_Choice.SelectedIndex = 0
        ' Closing the window saves the choice like Fermer does and leaves the form hidden, so its
        ' Visible still reads False.
        Settings.Close()
        Assert.IsFalse(Settings.Visible)
        Assert.AreEqual("0", IniValue("Choix_Choice"))
    End Sub

    ''' <summary>Points of a 1920x1080 desktop inside the photo in every mode, and inside the first photo of a stack wherever spot 0 puts it.</summary>
    ReadOnly Photo As New Point(880, 464), StackPhoto As New Point(830, 570)

    ''' <summary>The check button loads the page, then the French pictures of the cache are kept and catalogued, and the newest shown and made the wallpaper, under a month/day/year culture too.</summary>
    <Test>
    Public Sub FetchBingPicture_FromTheCache()
        Clean()
        ' The newest French 1920x1080 picture; the file date is what ranks the pictures.
        MakePicture(Path.Combine(Cache, "Forest_FR-FR1234_1920x1080[1].jpg"), 1920, 1080, Color.ForestGreen)
        File.SetLastWriteTime(Path.Combine(Cache, "Forest_FR-FR1234_1920x1080[1].jpg"), New Date(2026, 2, 1, 10, 0, 0))
        ' An older one, found after it (a subfolder comes after the files).
        MakePicture(Path.Combine(Cache, "Vieux", "Older_FR-FR1111_1920x1080[1].jpg"), 1920, 1080, Color.Navy)
        ' Under a day/month reading, 1 February and 2 January swap places. The en-US culture set
        ' next checks that the newest is still picked by the real date.
        File.SetLastWriteTime(Path.Combine(Cache, "Vieux", "Older_FR-FR1111_1920x1080[1].jpg"), New Date(2026, 1, 2, 9, 0, 0))
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' The German picture is skipped for cc=fr, and the 400x300 one is skipped for its size.
        MakePicture(Path.Combine(Cache, "Lake_DE-DE55_1920x1080[1].jpg"), 1920, 1080, Color.Navy)
        MakePicture(Path.Combine(Cache, "Small_FR-FR9_400x300[1].jpg"), 400, 300, Color.Pink)
        Start()
        Settings.CB_Bing.SelectedIndex = 3
        Settings.btn_bing.PerformClick()
        ' The status label shows Langue(12) right after the click, before the page loads.
        Assert.AreEqual(Langue(12), Settings.TSSL_Timer.Text)
        Pump(2500)
        ' After 2.5 seconds of waiting, the progress bar has moved past 1.
        Assert.That(Settings.TSP_Timer.Value > 1)
        ' Fetch clicks again and pumps until Timer_bing stops, for at most 10 seconds.
        Fetch()
        ' The culture is restored once the fetch is done, so later checks run under the test's own
        ' culture.
        Threading.Thread.CurrentThread.CurrentCulture = Culture
        ' The kept name drops the text up to the country code and the "[1]". For example,
        ' "Forest_FR-FR1234_1920x1080[1].jpg" becomes "1234_1920x1080.jpg".
        Dim Kept As String = Pictures & "1234_1920x1080.jpg"
        CollectionAssert.AreEquivalent({Pictures & "1111_1920x1080.jpg", Kept}, Directory.GetFiles(Pictures))
        ' Both French pictures are catalogued in path order, 1111 before 1234.
        CollectionAssert.AreEqual({Pictures & "1111_1920x1080.jpg", Kept}, Catalogue())
        ' The preview shows the newest picture, the green one, not the navy one found later in the
        ' subfolder.
        Assert.That(Near(CType(Settings.PB_Bing.Image, Bitmap).GetPixel(960, 540), Color.ForestGreen))
        ' On completion, the label reads "Terminé" and the progress bar returns to 0.
        Assert.AreEqual({"Terminé", "0"}, {Settings.TSSL_Timer.Text, CStr(Settings.TSP_Timer.Value)})
        ' The bitmap handed to the desktop has the screen size, 1920x1080.
        Assert.AreEqual(New Size(1920, 1080), SizeOf(Path.Combine(Work, "WallPaper.bmp")))
        Assert.That(Near(DesktopPixel(Photo.X, Photo.Y), Color.ForestGreen))
        Assert.That(IconIs(Res.ZapBing_Bleu))
    End Sub

    ''' <summary>The change button composes the picture in each mode and makes it the desktop; with Random on, each catalogued picture in turn.</summary>
    <Test>
    Public Sub ChangeWallpaper_EachMode()
        Clean()
        MakePicture(Pictures & "rouge.jpg", 64, 36, Color.Red)
        MakePicture(Path.Combine(Cache, "Forest_FR-FR1234_1920x1080[1].jpg"), 1920, 1080, Color.ForestGreen)
        MakePicture(Path.Combine(Backgrounds, "Or.jpg"), 160, 90, Color.Gold)
        MakeLayout("Bing-Cadre", "E=1;N=Cadre;W=2400;H=1350;P=1000;X=600;Y=300")
        Start()
        Settings.CB_Bing.SelectedIndex = 3
        ' The fetched forest picture is the newest, so it is the photo each mode composes.
        Fetch()
        Dim Wallpaper As String = Path.Combine(Work, "WallPaper.jpg")
        ' The photo shows in the frame's hole, on the background, in the stack, centred and full
        ' screen; the corner shows the frame, the background, black, the background, the photo.
        Dim Corner() As Color = {Color.Orchid, Color.Gold, Color.Black, Color.Gold, Color.ForestGreen}
        For Mode = 0 To 4
            Settings.cmb_wallpaper.SelectedIndex = Mode
            ' Deleting first makes each check prove that this click wrote the file.
            File.Delete(Wallpaper)
            UserClick(Settings.btn_change_wallpaper)
            ' Stack mode puts the first photo elsewhere, so it is checked at StackPhoto.
            Dim Inside As Point = If(Mode = 2, StackPhoto, Photo)
            Assert.AreEqual(New Size(1920, 1080), SizeOf(Wallpaper), "mode " & Mode)
            Assert.That(Near(Pixel(Wallpaper, 5, 5), Corner(Mode)), "corner, mode " & Mode)
            Assert.That(Near(Pixel(Wallpaper, Inside.X, Inside.Y), Color.ForestGreen), "photo, mode " & Mode)
            Assert.That(Near(DesktopPixel(Inside.X, Inside.Y), Color.ForestGreen), "desktop, mode " & Mode)
            ' With Random off, the icon stays blue, and the change button is enabled again once
            ' the change is done.
            Assert.That(IconIs(Res.ZapBing_Bleu) And Settings.btn_change_wallpaper.Enabled)
        Next
        ' Random on with mode 4 still selected: the catalogue holds rouge.jpg and the fetched
        ' picture. Two changes must show each once, which gives one True and one False.
        UserClick(Settings.chk_random)
        Dim Shown As New List(Of Boolean)
        For i = 1 To 2
            UserClick(Settings.btn_change_wallpaper)
            Shown.Add(Near(Pixel(Wallpaper, Photo.X, Photo.Y), Color.Red))
        Next
        CollectionAssert.AreEquivalent({True, False}, Shown)
        ' Random is on, so the icon is now green.
        Assert.That(IconIs(Res.ZapBing_Vert))
    End Sub

    ''' <summary>With Random on, the timer queues the steps, runs one every sixth second and applies the wallpaper after the last; full screen, queuing none, applies it once drawn.</summary>
    <Test>
    Public Sub Rotation_QueuedStepsThenApplied()
        Clean()
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Red)
        Start()
        UserClick(Settings.chk_random)
        ' Mode 3 queues three steps, as the expected counts 3, 2, 1, 0 show.
        Settings.cmb_wallpaper.SelectedIndex = 3
        Dim Bmp As String = Path.Combine(Work, "WallPaper.bmp")
        ' Setting the counter to its limit makes the next tick start the change.
        t_wallpaper = Wallpaper_Time * 60
        Tray.Timer_Wallpaper.Enabled = True
        Pump(1500)
        Dim Counts As New List(Of Integer)
        Dim Until As Date = Now.AddSeconds(25)
        Do
            ' Each remaining count is recorded once. The bitmap must exist only when none are
            ' left, because the wallpaper is applied after the last step.
            If Not Counts.Contains(nb_change_fond_ecran) Then
                Counts.Add(nb_change_fond_ecran)
                Assert.AreEqual(nb_change_fond_ecran = 0, File.Exists(Bmp), "steps left " & nb_change_fond_ecran)
            End If
            Pump(500)
        Loop While nb_change_fond_ecran > 0 And Now < Until
        Counts.Add(nb_change_fond_ecran)
        CollectionAssert.AreEqual({3, 2, 1, 0}, Counts.Distinct())
        Assert.That(File.Exists(Bmp))
        Assert.That(Near(DesktopPixel(Photo.X, Photo.Y), Color.Red))
        Assert.That(IconIs(Res.ZapBing_Vert))
        ' Full screen queues no step: the timed change reaches the desktop once it is drawn.
        Settings.cmb_wallpaper.SelectedIndex = 4
        ' No background exists, so the centred picture left the bottom-left corner black.
        Assert.That(Near(DesktopPixel(20, 1060), Color.Black))
        t_wallpaper = Wallpaper_Time * 60
        ' The full-screen change runs on the next tick and fills the corner with the red photo.
        Pump(1500)
        Assert.That(Near(DesktopPixel(20, 1060), Color.Red))
        ' A step whose program cannot run is dropped, and the wallpaper applied after the last.
        File.Delete(Bmp)
        ' One queued step whose program file is absent.
        nb_change_fond_ecran = 1
        ReDim change_fond_ecran(1)
        change_fond_ecran(1).prog = Path.Combine(ProgramFolder, "absent.exe")
        exec_prog()
        ' The step is dropped and counted down, and the bitmap is still written, as after any last
        ' step.
        Assert.AreEqual(0, nb_change_fond_ecran)
        Assert.That(File.Exists(Bmp))
    End Sub

    ''' <summary>In stack mode with Random on, Cancel starts a new stack with one photo.</summary>
    <Test>
    Public Sub RebuildStack_CancelStartsWithOne()
        Clean()
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Red)
        Start()
        UserClick(Settings.chk_random)
        Settings.cmb_wallpaper.SelectedIndex = 2
        ' Sets up an existing stack of 5 so the change asks whether to rebuild it.
        nb_pile = 5 : nb_pile_all = 5
        ' Cancel is armed before the click, because the question is modal.
        Answer(DialogResult.Cancel)
        UserClick(Settings.btn_change_wallpaper)
        ' Both counters restart at 1, a new stack with one photo.
        Assert.AreEqual({1, 1}, {nb_pile, nb_pile_all})
        Dim Wallpaper As String = Path.Combine(Work, "WallPaper.jpg")
        ' With one photo, both corners of the stack stay black.
        Assert.That(Near(Pixel(Wallpaper, 5, 5), Color.Black) And Near(Pixel(Wallpaper, 1900, 1060), Color.Black))
        Assert.That(Near(Pixel(Wallpaper, StackPhoto.X, StackPhoto.Y), Color.Red))
    End Sub

    ''' <summary>A picked layout or background shows in the preview, is used by the next wallpaper and saved.</summary>
    <Test>
    Public Sub ChoiceList_PreviewUseAndSave()
        Clean()
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Red)
        MakePicture(Path.Combine(Backgrounds, "1.jpg"), 160, 90, Color.Gold)
        MakePicture(Path.Combine(Backgrounds, "2.jpg"), 160, 90, Color.Navy)
        ' The layout is designed at 1920x1080, so its frame fills the preview corner.
        MakeLayout("Bing-Cadre", "E=1;N=Cadre;W=1920;H=1080;P=800;X=400;Y=200")
        Start()
        Fetch()
        UserClick(Settings.chk_random)
        Settings.cmb_Choice.SelectedIndex = 1
        Assert.AreEqual({"Aléatoire", "1: Cadre"}, {Settings.cmb_Choice.Items(0), Settings.cmb_Choice.Items(1)})
        ' In layout mode, choice 1 shows the orchid frame of the layout in the preview.
        Assert.That(Near(CType(Settings.PB_Bing.Image, Bitmap).GetPixel(5, 5), Color.Orchid))
        For Mode = 1 To 3
            Settings.cmb_wallpaper.SelectedIndex = Mode
            ' Item 0 reads "Sans" in stack mode and "Aléatoire" otherwise.
            Assert.AreEqual(If(Mode = 2, "Sans", "Aléatoire"), Settings.cmb_Choice.Items(0))
            ' Index 2 is the second background, 2.jpg, which is navy; index 1 is 1.jpg.
            Settings.cmb_Choice.SelectedIndex = 2
            Assert.That(Near(CType(Settings.PB_Bing.Image, Bitmap).GetPixel(5, 5), Color.Navy), "mode " & Mode)
        Next
        ' Mode 3 is still selected after the loop, so the change uses the navy background.
        UserClick(Settings.btn_change_wallpaper)
        Assert.That(Near(Pixel(Path.Combine(Work, "WallPaper.jpg"), 5, 5), Color.Navy))
        Settings.Close()
        ' Closing saves the last mode, 3, and the last choice, 2.
        Assert.AreEqual({"3", "2"}, {IniValue("Choix_wallpaper"), IniValue("Choix_Choice")})
    End Sub

End Class
