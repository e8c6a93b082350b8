Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Xml

<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' Starts the program in this process as My.Application does (Form3 shown, its Load run), under
''' the profile that tests/run.sh sets up, and acts on it as a user does.
''' </summary>
Module Harness
    ReadOnly Sep As Char = Path.DirectorySeparatorChar
    ReadOnly Property ProgramFolder As String = Path.GetDirectoryName(GetType(Harness).Assembly.Location)
    ReadOnly Property Ini As String = Path.Combine(ProgramFolder, "ZapBing.ini")
    ReadOnly Property ZapWallPaper As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures), "ZapWallPaper")
    ReadOnly Property Pictures As String = Path.Combine(ZapWallPaper, "Pictures", "Bing") & Sep
    ReadOnly Property Backgrounds As String = Path.Combine(ZapWallPaper, "Wallpapers")
    ReadOnly Property Layouts As String = Path.Combine(ZapWallPaper, "Scrapbooking", "1", "1.78")
    ReadOnly Property Cache As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "AppData", "Local", "Microsoft", "Windows", "Temporary Internet Files", "Content.IE5", "K1")
    ReadOnly Property Work As String = Path.Combine(ZapWallPaper, "Temp", "ZapBing")

    ReadOnly Property Tray As ZapBing.Form3
        Get
            Return Global.ZapBing.My.MyProject.Forms.Form3
        End Get
    End Property

    ReadOnly Property Settings As ZapBing.Form1
        Get
            Return Global.ZapBing.My.MyProject.Forms.Form1
        End Get
    End Property

    ''' <summary>No settings, catalogue, pictures or browser cache: a first start.</summary>
    Sub Clean()
        For Each f In Directory.GetFiles(ProgramFolder, "ZapBing*.*")
            If f.EndsWith(".ini") Or f.EndsWith(".xml") Then File.Delete(f)
        Next
        For Each d In {ZapWallPaper, Cache}
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
        Directory.CreateDirectory(Pictures)
        Directory.CreateDirectory(Cache)
    End Sub

    ''' <summary>
    ''' A new start of the program: the forms of the last one are let go, the module state is what a
    ''' new process has, then Form3 is shown. Its timers are stopped unless asked for.
    ''' </summary>
    Sub Start(Optional ByVal KeepTimers As Boolean = False)
        With Global.ZapBing.My.MyProject.Forms
            .Form1 = Nothing : .Form2 = Nothing : .Form3 = Nothing : .Form4 = Nothing : .Form6 = Nothing : .AboutBox = Nothing
        End With
        INIT_APPLI = False : Image_Bing = Nothing : t_chargement = 0 : t_wallpaper = 0
        index_Scrap = 0 : index_Fond = 0 : Fich_Fond_JPG = Nothing
        start_pile = True : Reset_pile = False : nb_pile = 0 : nb_pile_all = 0
        b_change_fond_ecran_update = False : nb_change_fond_ecran = 0
        Tray.Show()
        If Not KeepTimers Then Quiet()
        Pump(100)
    End Sub

    Sub Quiet()
        Tray.Timer_Scroll.Enabled = False
        Tray.Timer_Wallpaper.Enabled = False
        Tray.Timer_bing.Enabled = False
    End Sub

    ''' <summary>Runs the message loop for a while, as the program's own loop would.</summary>
    Sub Pump(ByVal Milliseconds As Integer)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < Until
    End Sub

    ''' <summary>A mouse click on a control: Click, and for a check box the change of Checked.</summary>
    Sub UserClick(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Pump(50)
    End Sub

    ''' <summary>Answers the next modal dialog: its OK button after Choose runs, else the result given.</summary>
    Sub Answer(ByVal Result As DialogResult, Optional ByVal Choose As Action = Nothing)
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each f As Form In New ArrayList(Application.OpenForms)
                                   If f.Modal Then
                                       t.Stop()
                                       If Choose IsNot Nothing Then Choose()
                                       If Result = DialogResult.OK Then f.AcceptButton.PerformClick() Else f.DialogResult = Result
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Function IniValue(ByVal Key As String) As String
        For Each Line In File.ReadAllLines(Ini)
            If Line.StartsWith(Key & "=") Then Return Line.Substring(Key.Length + 1)
        Next
        Return Nothing
    End Function

    Sub MakePicture(ByVal FilePath As String, ByVal W As Integer, ByVal H As Integer, ByVal Colour As Color)
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        Using b As New Bitmap(W, H), g = Graphics.FromImage(b)
            g.Clear(Colour)
            b.Save(FilePath, If(FilePath.EndsWith(".gif"), ImageFormat.Gif, ImageFormat.Jpeg))
        End Using
    End Sub

    ''' <summary>A scrap layout: its settings file and its frame, with a hole where the photo shows.</summary>
    Sub MakeLayout(ByVal Name As String, ByVal Settings As String)
        Directory.CreateDirectory(Layouts)
        Process.Start(Path.Combine(ProgramFolder, "convert.exe"), "-size 240x135 xc:orchid -alpha set -region 120x67+60+34 -alpha transparent """ & Path.Combine(Layouts, Name & ".gif") & """").WaitForExit()
        File.WriteAllText(Path.Combine(Layouts, Name & ".ini"), "[Scrap]" & vbCrLf & Settings.Replace(";", vbCrLf) & vbCrLf)
    End Sub

    ''' <summary>Today's picture fetched as the check button does it, to its end.</summary>
    Sub Fetch()
        Settings.btn_bing.PerformClick()
        Dim Until As Date = Now.AddSeconds(10)
        Do
            Pump(100)
        Loop While Tray.Timer_bing.Enabled And Now < Until
    End Sub

    ''' <summary>What the X desktop (the root window) shows at X, Y, with the settings window moved to the bottom right.</summary>
    Function DesktopPixel(ByVal X As Integer, ByVal Y As Integer) As Color
        Settings.Location = New Point(1350, 560)
        Pump(200)
        Dim Shot As String = Path.Combine(Work, "desktop.png")
        Process.Start("import", "-window root """ & Shot & """").WaitForExit()
        Return Pixel(Shot, X, Y)
    End Function

    Function Pixel(ByVal FilePath As String, ByVal X As Integer, ByVal Y As Integer) As Color
        Using b As New Bitmap(FilePath)
            Return b.GetPixel(X, Y)
        End Using
    End Function

    Function Near(ByVal a As Color, ByVal b As Color) As Boolean
        Return Math.Abs(CInt(a.R) - b.R) < 40 And Math.Abs(CInt(a.G) - b.G) < 40 And Math.Abs(CInt(a.B) - b.B) < 40
    End Function

    Function SizeOf(ByVal FilePath As String) As Size
        Using b As New Bitmap(FilePath)
            Return b.Size
        End Using
    End Function

    Function IconIs(ByVal Expected As Icon) As Boolean
        Return Tray.ntInc.Icon.ToBitmap().GetPixel(8, 8) = Expected.ToBitmap().GetPixel(8, 8)
    End Function

    ''' <summary>The catalogue's picture paths, Img1 to ImgN, as the XML file holds them.</summary>
    Function Catalogue() As List(Of String)
        Dim x As New XmlDocument, Result As New List(Of String)
        x.Load(Path.Combine(ProgramFolder, "ZapBing-" & Environment.UserName & ".xml"))
        For i = 1 To CInt(x.SelectSingleNode("xml/Chemin").Attributes("nb").Value)
            Result.Add(x.SelectSingleNode("xml/Chemin/Img" & i).InnerText)
        Next
        Return Result
    End Function
End Module
