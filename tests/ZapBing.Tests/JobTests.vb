Imports System.Xml
Imports Microsoft.Win32
Imports Res = ZapBing.My.Resources.Resources

''' <summary>One test a job of shared/JOBS.md, each from its real start.</summary>
<TestFixture>
Public Class JobTests

    ''' <summary>Job 1: the first start writes the defaults, catalogues the pictures and loads the layouts and backgrounds.</summary>
    <Test>
    Public Sub Start_FirstRun()
        Clean()
        MakePicture(Pictures & "b.jpg", 64, 36, Color.Red)
        MakePicture(Pictures & "c.jpg", 64, 36, Color.Green)
        MakePicture(Pictures & "a.jpg", 64, 36, Color.Blue)
        MakeLayout("Bing-Cadre", "E=1;N=Cadre;W=2400;H=1350;P=1000;X=600;Y=300")
        MakePicture(Path.Combine(Backgrounds, "Mer", "Plage.jpg"), 64, 36, Color.Yellow)

        Start(KeepTimers:=True)

        For Each KeyValue In {"Language=Fr", "AutoStart=0", "StartMin=0", "AutoCheck=1", "ScrollTime=15", "Wallpaper=1", "Random=0", "WallPaperTime=1"}
            StringAssert.Contains(KeyValue & vbCrLf, File.ReadAllText(Ini))
        Next
        Assert.That(IconIs(Res.ZapBing_Bleu))
        Assert.That(Directory.Exists(Work))
        CollectionAssert.AreEqual({Pictures & "a.jpg", Pictures & "b.jpg", Pictures & "c.jpg"}, Catalogue())
        Dim Shuffled As New XmlDocument
        Shuffled.Load(Path.Combine(ProgramFolder, "ZapBing-" & Environment.UserName & "-Random.xml"))
        CollectionAssert.AreEquivalent({"1", "2", "3"}, {"TAB00001", "TAB00002", "TAB00003"}.Select(Function(t) Shuffled.SelectSingleNode("xml/RND/" & t).InnerText))
        Assert.AreEqual(1, NB_Scrap)
        Assert.AreEqual("1: Cadre", Scraps(1).Nom_cmb)
        Assert.AreEqual(1, NB_Fond)
        Assert.That(Settings.Visible)
        Assert.AreEqual("Vérification auto", Settings.chk_AutoCheck.Text)
        Assert.That(Tray.Timer_Wallpaper.Enabled And Tray.Timer_Scroll.Enabled)
        Quiet()
    End Sub

    ''' <summary>Job 2: each setting saved by its control, read back at the next start.</summary>
    <Test>
    Public Sub Settings_SavedAndShownAfterRestart()
        Clean()
        MakePicture(Path.Combine(Backgrounds, "Plage.jpg"), 64, 36, Color.Yellow)
        Start()
        Dim Run As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        With Settings
            UserClick(.chk_AutoStart)
            Assert.IsNotNull(Run.GetValue("ZapBing"))
            UserClick(.chk_StartMin)
            UserClick(.chk_AutoCheck)
            Assert.IsFalse(Tray.Timer_Scroll.Enabled)
            .cmb_scrollTime.SelectedIndex = .cmb_scrollTime.Items.IndexOf("30")
            UserClick(.chk_wallpaper)
            UserClick(.chk_random)
            Assert.That(IconIs(Res.ZapBing_Vert))
            .cmb_WallpaperTime.SelectedIndex = .cmb_WallpaperTime.Items.IndexOf("10")
            .CB_Bing.SelectedIndex = 3
            Assert.AreEqual("http://www.bing.com/?cc=fr", .txt_Bing.Text)
            .cmb_wallpaper.SelectedIndex = 1
            .cmb_Choice.SelectedIndex = 1
            UserClick(.btn_Fermer)
        End With
        For Each KeyValue In {"AutoStart=1", "StartMin=1", "AutoCheck=0", "ScrollTime=30", "Wallpaper=0", "Random=1", "WallPaperTime=10", "Country=3", "Choix_wallpaper=1", "Choix_Choice=1"}
            StringAssert.Contains(KeyValue & vbCrLf, File.ReadAllText(Ini))
        Next

        Start(KeepTimers:=True)
        Assert.IsFalse(Settings.Visible)
        Assert.IsFalse(Tray.Timer_Scroll.Enabled)
        Assert.AreEqual(10, Wallpaper_Time)
        Assert.That(IconIs(Res.ZapBing_Vert))
        Quiet()
        Tray.OuvrirToolStripMenuItem.PerformClick()
        With Settings
            Assert.That(.chk_AutoStart.Checked And .chk_StartMin.Checked And .chk_random.Checked)
            Assert.IsFalse(.chk_AutoCheck.Checked Or .chk_wallpaper.Checked)
            Assert.AreEqual({"30", "10"}, {.cmb_scrollTime.Text, .cmb_WallpaperTime.Text})
            Assert.AreEqual({3, 1, 1}, {.CB_Bing.SelectedIndex, .cmb_wallpaper.SelectedIndex, .cmb_Choice.SelectedIndex})
            Assert.AreEqual("http://www.bing.com/?cc=fr", .txt_Bing.Text)
        End With
    End Sub

    ''' <summary>Job 3: the best configuration button sets and saves the recommended values.</summary>
    <Test>
    Public Sub BestConfiguration_SetsAndSaves()
        Clean()
        Start()
        UserClick(Settings.btn_BestConf)
        For Each KeyValue In {"AutoStart=1", "StartMin=1", "AutoCheck=1", "ScrollTime=15", "Wallpaper=0", "Random=1", "WallPaperTime=5"}
            StringAssert.Contains(KeyValue & vbCrLf, File.ReadAllText(Ini))
        Next
        With Settings
            Assert.That(.chk_AutoStart.Checked And .chk_StartMin.Checked And .chk_AutoCheck.Checked And .chk_random.Checked)
            Assert.IsFalse(.chk_wallpaper.Checked)
            Assert.AreEqual({"15", "5"}, {.cmb_scrollTime.Text, .cmb_WallpaperTime.Text})
        End With
        Assert.That(IconIs(Res.ZapBing_Vert))
    End Sub

    ''' <summary>Job 4: the folder picked in the dialog is saved and catalogued anew.</summary>
    <Test>
    Public Sub DestinationFolder_SavedAndCatalogued()
        Clean()
        MakePicture(Pictures & "old.jpg", 64, 36, Color.Red)
        Dim Other As String = Path.Combine(ZapWallPaper, "Autres")
        MakePicture(Path.Combine(Other, "x.jpg"), 64, 36, Color.Blue)
        MakePicture(Path.Combine(Other, "sous", "y.png"), 64, 36, Color.Green)
        Start()
        Answer(DialogResult.OK, Sub() Settings.Dia.SelectedPath = Other)
        UserClick(Settings.btn_select_destination)
        Assert.AreEqual(Other & Path.DirectorySeparatorChar, Settings.txt_dest.Text)
        Assert.AreEqual(Other & Path.DirectorySeparatorChar, IniValue("Destination"))
        CollectionAssert.AreEqual({Path.Combine(Other, "sous", "y.png"), Path.Combine(Other, "x.jpg")}, Catalogue())
    End Sub

    ''' <summary>Job 10: the language menu relabels the windows, ticks its item and is saved.</summary>
    <Test>
    Public Sub Language_RelabelsAndSaves()
        Clean()
        Start()
        Settings.CB_Bing.SelectedIndex = 3
        Tray.FrenchToolStripMenuItem.PerformClick()
        Assert.AreEqual({"Démarrage automatique avec Windows", "Pile Photo", "Quitter"}, {Settings.chk_AutoStart.Text, Settings.cmb_wallpaper.Items(2), Tray.QuitterToolStripMenuItem2.Text})
        Tray.AllemandToolStripMenuItem.PerformClick()
        Assert.AreEqual({"Autostart mit Windows", "Stack Fotos", "Sprache", "Französisch"}, {Settings.chk_AutoStart.Text, Settings.cmb_wallpaper.Items(2), Tray.LangueToolStripMenuItem.Text, Settings.CB_Bing.Items(3)})
        Assert.That(Tray.AllemandToolStripMenuItem.Checked)
        Assert.IsFalse(Tray.FrenchToolStripMenuItem.Checked)
        Assert.AreEqual({"De", "3"}, {IniValue("Language"), IniValue("Country")})
    End Sub

    ''' <summary>Job 11: Open shows the settings, About the localized about box; Minimise and closing save the choice and hide.</summary>
    <Test>
    Public Sub TrayMenu_OpenAboutAndHide()
        Clean()
        MakePicture(Path.Combine(Backgrounds, "Plage.jpg"), 64, 36, Color.Yellow)
        Start()
        Settings.Hide()
        Tray.OuvrirToolStripMenuItem.PerformClick()
        Assert.That(Settings.Visible)
        Tray.AProposToolStripMenuItem.PerformClick()
        Pump(100)
        Dim About = Global.ZapBing.My.MyProject.Forms.AboutBox
        Assert.That(About.Visible)
        Assert.AreEqual({"A propos", Langue(15)}, {About.Text, About.TextBoxDescription.Text})
        StringAssert.StartsWith("Le moteur de recherche", About.TextBoxDescription.Text)
        About.Close()

        Settings.cmb_wallpaper.SelectedIndex = 2
        Settings.cmb_Choice.SelectedIndex = 1
        UserClick(Settings.btn_Fermer)
        Assert.IsFalse(Settings.Visible)
        Assert.AreEqual("1", IniValue("Choix_Choice"))
        Tray.OuvrirToolStripMenuItem.PerformClick()
        Settings.cmb_Choice.SelectedIndex = 0
        Settings.Close()
        Assert.IsFalse(Settings.Visible)
        Assert.AreEqual("0", IniValue("Choix_Choice"))
    End Sub

End Class
