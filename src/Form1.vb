' A settings window that loads the shared global settings into its controls and writes every
' change back to those globals, to the INI file through ecrireINI and, for auto-start, to the
' registry. It also scans Rep_IE_Temp_Perso for large JPEGs from the chosen Bing country, copies
' each under a short name into Repertorie_Bing and shows the newest one in PB_Bing. Derniere_Image
' keeps IMG_Bing, Nb_IMG_Bing, Bing_New_Nom and Bing_New_Date current, and scan_fichier_sources
' resets them before each scan. The wallpaper mode in cmb_wallpaper decides what cmb_Choice lists
' and which index (index_Scrap or index_Fond) the selection is stored in.
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Copies the globals into the controls in order; the first exception stops the remaining steps
    ''' without any message. Setting Checked in code raises CheckedChanged but not Click, so the
    ''' Click handlers that write the INI file do not run here.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call Change_Langue()
            If AutoStart = True Then
                chk_AutoStart.Checked = True
            Else
                chk_AutoStart.Checked = False
            End If

            If StartMin = True Then
                chk_StartMin.Checked = True
            Else
                chk_StartMin.Checked = False
            End If

            chk_AutoCheck.Checked = AutoCheck

            cmb_scrollTime.Text = Scroll_Time

            chk_wallpaper.Checked = Wallpaper

            cmb_WallpaperTime.Text = Wallpaper_Time

            chk_random.Checked = Random

            ' Scrap data is loaded and the scrapbook list is filled before the mode is set, so
            ' cmb_Choice already has items when the mode handler runs.
            txt_dest.Text = Repertorie_Bing
            Call chargerScrap()
            Call MAJ_cmb_Scrapbooking()

            ' Setting this index raises cmb_wallpaper_SelectedIndexChanged when the value changes,
            ' and that handler refills cmb_Choice for the mode. The Select below then restores the
            ' stored entry in the refilled list.
            cmb_wallpaper.SelectedIndex = Choix_wallpaper

            Select Case Choix_wallpaper
                Case 0
                    cmb_Choice.SelectedIndex = index_Scrap
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True

                Case 1
                    cmb_Choice.SelectedIndex = index_Fond
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True

                Case 2
                    cmb_Choice.SelectedIndex = index_Fond
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True

                Case 3
                    cmb_Choice.SelectedIndex = index_Fond
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True

                Case Else
                    cmb_Choice.SelectedIndex = 0
                    lbl_Choice.Visible = False
                    cmb_Choice.Visible = False

            End Select

            ' Raises CB_Bing_SelectedIndexChanged when the value changes, and that handler sets
            ' the txt_Bing address that scan_fichier_sources filters on.
            CB_Bing.SelectedIndex = index_Adresse_Bing

            Call Afficher_image(Image_Bing)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the list choice the same way btn_Fermer_Click does.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only modes 0 to 3 save their list choice; other modes leave the INI value unchanged.
        Select Case cmb_wallpaper.SelectedIndex

            Case 0
                Call ecrireINI(Fich_Config_INI, Utilisateur, "Choix_Choice", index_Scrap)

            Case 1
                Call ecrireINI(Fich_Config_INI, Utilisateur, "Choix_Choice", index_Fond)

            Case 2, 3
                Call ecrireINI(Fich_Config_INI, Utilisateur, "Choix_Choice", index_Fond)

        End Select
        Call SetProcessWorkingSetSize()
        Me.Hide()
    End Sub

    Private Sub btn_bing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_bing.Click
        Try
            Call Chargement_page_WEB()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Derives a short copy name from the text between the first "-" and the next "[" and strips
    ''' the country codes. For example, "Abc-FR123[1].jpg" gives "FR123", then "123", then
    ''' "123.jpg". A name without "-" makes s2(1) fail, and the function returns Nothing.
    ''' </summary>
    Private Function renomer_image_bing(ByVal path As String) As String
        Dim s1 As String
        Dim s2 As String()
        Try
            s2 = Split(path, "-")
            s2 = Split(s2(1), "[")
            s1 = s2(0)
            ' Replace is case-sensitive here, and it removes a code wherever it appears in the
            ' fragment, not only at the start.
            s1 = Replace(s1, "FR", "")
            s1 = Replace(s1, "JP", "")
            s1 = Replace(s1, "AU", "")
            s1 = Replace(s1, "DE", "")
            s1 = Replace(s1, "US", "")
            s1 += ".jpg"
            renomer_image_bing = s1
        Catch
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Image_Bing is cleared first because scan_fichier_sources only sets it when a file matches.
    ''' An empty value afterwards therefore means nothing was found.
    ''' </summary>
    Public Sub Rechercher_Imgage_Bing()
        Try
            Image_Bing = ""
            ' In VB, an empty string compares equal to Nothing, so this test is always true right
            ' after the assignment above.
            If Directory.Exists(Rep_IE_Temp_Perso) And Image_Bing = Nothing Then
                scan_fichier_sources(Rep_IE_Temp_Perso, "*.jpg")
            End If

            ' The preview and Ajouter_NEW_Image_Bing only run when the scan produced a path.
            If Not Image_Bing = Nothing Then
                Afficher_image(Image_Bing)
                Call Ajouter_NEW_Image_Bing()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends one file to IMG_Bing with a sortable creation key. It then updates Bing_New_Nom and
    ''' Bing_New_Date so that they always name the newest file added since the last reset in
    ''' scan_fichier_sources.
    ''' </summary>
    Private Sub Derniere_Image(ByVal Path As String)
        Dim sDate As String
        Dim sHeure As String
        Dim C As Integer
        Try

            ' Entries start at index 1; slot 0, left by the reset, is never filled.
            Nb_IMG_Bing += 1

            ' Grows the array by one and keeps the entries already added.
            ReDim Preserve IMG_Bing(Nb_IMG_Bing)
            IMG_Bing(Nb_IMG_Bing).Fichier = Path

            Dim tdate As String()
            ' Builds a sortable key from the creation time, written as day/month/year and time
            ' with fixed widths whatever the culture. For example, "25/03/2014 08:05:09" becomes
            ' "20140325080509".
            Dim sCreation As String = IO.File.GetCreationTime(Path).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            tdate = Split(sCreation, " ")
            tdate = Split(tdate(0), "/")
            sDate = tdate(2) & tdate(1) & tdate(0)

            Dim thdate As String()
            thdate = Split(sCreation, " ")
            thdate = Split(thdate(1), ":")
            sHeure = thdate(0) & thdate(1) & thdate(2)

            IMG_Bing(Nb_IMG_Bing).DateHeure = sDate & sHeure

            ' Bing_New_Date persists between calls, so only a strictly newer key replaces it. When
            ' two files have equal keys, the one met first stays. On the first call Bing_New_Date
            ' is Nothing, which compares as an empty string, so any key wins.
            For C = 1 To Nb_IMG_Bing
                ' This is a string comparison. It orders by time because every part keeps its
                ' width.
                If (IMG_Bing(C).DateHeure > Bing_New_Date) Then
                    Bing_New_Nom = IMG_Bing(C).Fichier
                    Bing_New_Date = IMG_Bing(C).DateHeure
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the newest-image state from every file under ipath that matches ext. With On Error
    ''' Resume Next, a failing line is skipped and the loop goes on. For example, File.Copy throws
    ''' when the target name already exists, so files copied earlier are silently left as they are.
    ''' </summary>
    Private Sub scan_fichier_sources(ByVal ipath As String, ByVal ext As String)
        On Error Resume Next

        If Not Directory.Exists(ipath) Then Exit Sub


        ' Resets the collection and the newest-file markers so Derniere_Image only compares files
        ' found in this scan.
        Nb_IMG_Bing = 0
        ReDim Preserve IMG_Bing(Nb_IMG_Bing)
        Bing_New_Nom = Nothing
        Bing_New_Date = Nothing

        Dim search As SearchOption = SearchOption.AllDirectories

        Dim s As String
        Dim nWidth, nHeight As Integer
        If Directory.Exists(ipath) Then

            ' Searches all subfolders. Only paths containing "temp" anywhere, in any case, are
            ' looked at; InStr returns a position, and a nonzero position counts as True.
            Dim files As String() = Directory.GetFiles(ipath, ext, search)
            For Each s In files
                If InStr(s, "temp", CompareMethod.Text) Then
                    PB_reel.Visible = False
                    ' The image's real size is read from the image itself: a hidden AutoSize
                    ' PictureBox does not take it on every host (Mono's stays as designed).
                    PB_reel.SizeMode = PictureBoxSizeMode.AutoSize
                    ' An image loaded with FromFile keeps its file locked until it is disposed, so
                    ' the previous image is released before the next one is loaded.
                    If PB_reel.Image IsNot Nothing Then PB_reel.Image.Dispose()
                    PB_reel.Image = System.Drawing.Bitmap.FromFile(s)
                    nWidth = PB_reel.Image.Width
                    nHeight = PB_reel.Image.Height

                    ' Only images at least 958 pixels wide and 512 pixels high are kept; smaller
                    ' pictures in the folder are ignored.
                    If nWidth >= 958 And nHeight >= 512 Then
                        ' With a country address in txt_Bing, a file must contain the matching
                        ' "-XX" marker, compared case-insensitively. Any other address accepts
                        ' every large image. Each country block is tested on its own.
                        If InStr(txt_Bing.Text, "bing.com/?cc=", CompareMethod.Text) Then
                            If InStr(txt_Bing.Text, "fr", CompareMethod.Text) Then
                                If InStr(s, "-FR", CompareMethod.Text) Then
                                    ' Derniere_Image runs first so that Bing_New_Nom already takes
                                    ' s into account when Image_Bing is built from it.
                                    Call Derniere_Image(s)
                                    ' Image_Bing names the copy of Bing_New_Nom, the newest file
                                    ' found so far; s is copied under its own short name.
                                    Image_Bing = Repertorie_Bing & renomer_image_bing(Path.GetFileName(Bing_New_Nom))
                                    File.Copy(s, Repertorie_Bing & renomer_image_bing(Path.GetFileName(s)))
                                End If
                            End If
                            If InStr(txt_Bing.Text, "jp", CompareMethod.Text) Then
                                If InStr(s, "-JP", CompareMethod.Text) Then
                                    Call Derniere_Image(s)
                                    Image_Bing = Repertorie_Bing & renomer_image_bing(Path.GetFileName(Bing_New_Nom))
                                    File.Copy(s, Repertorie_Bing & renomer_image_bing(Path.GetFileName(s)))
                                End If
                            End If
                            If InStr(txt_Bing.Text, "au", CompareMethod.Text) Then
                                If InStr(s, "-AU", CompareMethod.Text) Then
                                    Call Derniere_Image(s)
                                    Image_Bing = Repertorie_Bing & renomer_image_bing(Path.GetFileName(Bing_New_Nom))
                                    File.Copy(s, Repertorie_Bing & renomer_image_bing(Path.GetFileName(s)))
                                End If
                            End If
                            If InStr(txt_Bing.Text, "de", CompareMethod.Text) Then
                                If InStr(s, "-DE", CompareMethod.Text) Then
                                    Call Derniere_Image(s)
                                    Image_Bing = Repertorie_Bing & renomer_image_bing(Path.GetFileName(Bing_New_Nom))
                                    File.Copy(s, Repertorie_Bing & renomer_image_bing(Path.GetFileName(s)))
                                End If
                            End If
                            If InStr(txt_Bing.Text, "us", CompareMethod.Text) Then
                                If InStr(s, "-US", CompareMethod.Text) Then
                                    Call Derniere_Image(s)
                                    Image_Bing = Repertorie_Bing & renomer_image_bing(Path.GetFileName(Bing_New_Nom))
                                    File.Copy(s, Repertorie_Bing & renomer_image_bing(Path.GetFileName(s)))
                                End If
                            End If
                        Else
                            ' Without a country filter, each large image is recorded and copied
                            ' the same way as in the country branches.
                            Call Derniere_Image(s)
                            Image_Bing = Repertorie_Bing & renomer_image_bing(Path.GetFileName(Bing_New_Nom))
                            File.Copy(s, Repertorie_Bing & renomer_image_bing(Path.GetFileName(s)))
                        End If
                    End If

                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Returns the size in bytes, -1 when the file does not exist and 0 when FileInfo throws, for
    ''' example on an invalid path. A caller therefore cannot tell an empty file from an unreadable
    ''' path.
    ''' </summary>
    Public Function GetFileLength(ByVal sPathFile As String) As Long
        Try
            Dim oFs As System.IO.FileInfo = New System.IO.FileInfo(sPathFile)
            Dim lSize As Long
            If oFs.Exists Then
                lSize = oFs.Length
            Else
                lSize = -1
            End If
            oFs = Nothing
            Return lSize
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Leaves PB_Bing unchanged when the file is missing. Any load error is shown in a message box,
    ''' unlike most handlers here, which swallow errors.
    ''' </summary>
    Private Sub Afficher_image(ByVal Path As String)
        Try
            If File.Exists(Path) Then
                ' The preview gets a copy, since a picture read from a stream needs the stream
                ' for as long as it lives.
                Using Fs As New FileStream(Path, FileMode.Open), Img As Image = System.Drawing.Bitmap.FromStream(Fs)
                    ' Leaving the Using block closes the stream and disposes the decoded image, so
                    ' the file is not held open while it is displayed.
                    PB_Bing.Image = New Bitmap(Img)
                End Using
            End If

        Catch
            MsgBox(Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the index_Adresse_Bing value that is current when the click arrives. The new
    ''' selection is stored by CB_Bing_SelectedIndexChanged, which writes the same key.
    ''' </summary>
    Private Sub CB_Bing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Bing.Click
        Try
            Call ecrireINI(Fich_Config_INI, Utilisateur, "Country", index_Adresse_Bing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Maps the list position to a country address: 1 de, 2 au, 3 fr, 4 jp, and every other value,
    ''' including 0 and -1, us. The address always contains "bing.com/?cc=", so after this handler
    ''' runs the scan always applies a country filter.
    ''' </summary>
    Private Sub CB_Bing_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Bing.SelectedIndexChanged
        Try
            index_Adresse_Bing = CB_Bing.SelectedIndex
            Call ecrireINI(Fich_Config_INI, Utilisateur, "Country", index_Adresse_Bing)
            Select Case index_Adresse_Bing
                Case 1
                    txt_Bing.Text = "http://www.bing.com/?cc=de"
                Case 2
                    txt_Bing.Text = "http://www.bing.com/?cc=au"
                Case 3
                    txt_Bing.Text = "http://www.bing.com/?cc=fr"
                Case 4
                    txt_Bing.Text = "http://www.bing.com/?cc=jp"
                Case Else
                    txt_Bing.Text = "http://www.bing.com/?cc=us"

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the destination folder; cancelling the dialog changes nothing except
    ''' t_wallpaper, which is set to 0 first.
    ''' </summary>
    Private Sub btn_select_destination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_select_destination.Click
        Try
            t_wallpaper = 0
            With Dia
                .RootFolder = Environment.SpecialFolder.Desktop
                .SelectedPath = Repertorie_Bing
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The trailing separator is required because Repertorie_Bing is joined straight to
                    ' file names elsewhere.
                    txt_dest.Text = Dia.SelectedPath & Path.DirectorySeparatorChar
                    Repertorie_Bing = txt_dest.Text
                    Call ecrireINI(Fich_Config_INI, Utilisateur, "Destination", Repertorie_Bing)
                    Call Sauvegarder_Configuration(Repertorie_Bing)
                    ' In mode 2, the pile state is reset the same way the combo click handlers
                    ' reset it.
                    Select Case Choix_wallpaper
                        Case 2
                            nb_pile = 0
                            start_pile = True
                    End Select
                End If
            End With
        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Adds or removes the Run value named after the product, pointing to the executable. This also
    ''' fires when Checked is changed in code, at load or from btn_BestConf_Click. Errors, such as a
    ''' value that is already absent on removal, are swallowed, and Close is then skipped.
    ''' </summary>
    Private Sub chk_AutoStart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_AutoStart.CheckedChanged
        Try
            Dim SubKey As Microsoft.Win32.RegistryKey
            SubKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey _
              ("Software\Microsoft\Windows\CurrentVersion\Run", True)
            If chk_AutoStart.CheckState = CheckState.Checked Then
                SubKey.SetValue(Application.ProductName, Application.ExecutablePath)
            Else
                SubKey.DeleteValue(Application.ProductName)
            End If
            SubKey.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs only on a user click; the choice is stored as 1 or 0.
    ''' </summary>
    Private Sub chk_AutoStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_AutoStart.Click
        Try
            AutoStart = chk_AutoStart.Checked
            If AutoStart Then
                Call ecrireINI(Fich_Config_INI, Utilisateur, "AutoStart", 1)
            Else
                Call ecrireINI(Fich_Config_INI, Utilisateur, "AutoStart", 0)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chk_StartMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_StartMin.Click
        Try
            StartMin = chk_StartMin.Checked
            If StartMin Then
                Call ecrireINI(Fich_Config_INI, Utilisateur, "StartMin", 1)
            Else
                Call ecrireINI(Fich_Config_INI, Utilisateur, "StartMin", 0)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Applies the choice at once by enabling or disabling Form3.Timer_Scroll, and restarts
    ''' t_newimagebing at 0.
    ''' </summary>
    Private Sub chk_AutoCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_AutoCheck.Click
        Try
            t_newimagebing = 0
            AutoCheck = chk_AutoCheck.Checked
            Form3.Timer_Scroll.Enabled = AutoCheck

            If AutoCheck Then
                Call ecrireINI(Fich_Config_INI, Utilisateur, "AutoCheck", 1)
            Else
                Call ecrireINI(Fich_Config_INI, Utilisateur, "AutoCheck", 0)
            End If
        Catch
        End Try
    End Sub

    Private Sub chk_wallpaper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_wallpaper.Click
        Try

            t_wallpaper = 0
            Wallpaper = chk_wallpaper.Checked

            If Wallpaper Then
                Call ecrireINI(Fich_Config_INI, Utilisateur, "Wallpaper", 1)
            Else
                Call ecrireINI(Fich_Config_INI, Utilisateur, "Wallpaper", 0)
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The tray icon colour follows the setting: green when Random is on, blue when it is off.
    ''' </summary>
    Private Sub chk_random_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_random.Click
        Try
            t_wallpaper = 0
            Random = chk_random.Checked

            If Random Then
                Call ecrireINI(Fich_Config_INI, Utilisateur, "Random", 1)
                Form3.ntInc.Icon = My.Resources.ZapBing_Vert
            Else
                Call ecrireINI(Fich_Config_INI, Utilisateur, "Random", 0)
                Form3.ntInc.Icon = My.Resources.ZapBing_Bleu
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Starting a process with a folder path opens that folder through the shell.
    ''' </summary>
    Private Sub PB_Bing_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PB_Bing.DoubleClick
        Try
            Dim newprocess As New System.Diagnostics.Process()
            newprocess.StartInfo.FileName = Repertorie_Bing
            newprocess.Start()
            newprocess.Close()

        Catch
        End Try


    End Sub

    ''' <summary>
    ''' In mode 2, clicking the list resets the pile counters and sets start_pile.
    ''' </summary>
    Private Sub cmb_wallpaper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_wallpaper.Click
        Try

            Select Case Choix_wallpaper
                Case 2
                    nb_pile = 0
                    nb_pile_all = 0
                    start_pile = True
            End Select
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Stores and persists the mode, then refills cmb_Choice. Mode 0 lists scrapbooks; modes 1 and
    ''' 3 list backgrounds; mode 2 lists backgrounds under a Langue(27) first entry and sets
    ''' start_pile. Any other index hides the choice list. Each refill sets
    ''' cmb_Choice.SelectedIndex, which runs cmb_Choice_SelectedIndexChanged.
    ''' </summary>
    Private Sub cmb_wallpaper_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_wallpaper.SelectedIndexChanged
        Try
            Choix_wallpaper = cmb_wallpaper.SelectedIndex

            Call ecrireINI(Fich_Config_INI, Utilisateur, "Choix_wallpaper", Choix_wallpaper)

            Select Case Choix_wallpaper
                Case 0
                    Call MAJ_cmb_Scrapbooking()
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True
                Case 1
                    Call MAJ_cmb_Fonds()
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True
                Case 2
                    Call MAJ_cmb_Fonds_Pile()
                    start_pile = True
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True
                Case 3
                    Call MAJ_cmb_Fonds()
                    lbl_Choice.Visible = True
                    cmb_Choice.Visible = True
                Case Else
                    lbl_Choice.Visible = False
                    cmb_Choice.Visible = False
            End Select


        Catch
        End Try
    End Sub

    Private Sub cmb_Choice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Choice.Click
        Try

            Select Case Choix_wallpaper
                Case 2
                    nb_pile = 0
                    nb_pile_all = 0
                    start_pile = True
            End Select
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Stores the selection in the index that belongs to the current mode. Entry 0 is the heading
    ''' item and previews Image_Bing, while entry i previews Scraps(i) or Fond(i). Previews only
    ''' happen once INIT_APPLI is set.
    ''' </summary>
    Private Sub cmb_Choice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Choice.SelectedIndexChanged
        Try
            Select Case cmb_wallpaper.SelectedIndex
                Case 0
                    index_Scrap = cmb_Choice.SelectedIndex
                    If INIT_APPLI Then
                        If index_Scrap > 0 Then
                            Call Afficher_image(Scraps(index_Scrap).Repertoire & Scraps(index_Scrap).Fichier)
                        Else
                            Call Afficher_image(Image_Bing)
                        End If


                    End If
                Case 1, 3
                    index_Fond = cmb_Choice.SelectedIndex
                    ' Fich_Fond_JPG is updated even before INIT_APPLI is set; only the preview
                    ' waits for it.
                    Fich_Fond_JPG = Fond(cmb_Choice.SelectedIndex)
                    If INIT_APPLI Then
                        If index_Fond > 0 Then
                            Call Afficher_image(Fond(index_Fond))
                        Else
                            Call Afficher_image(Image_Bing)
                        End If
                    End If
                Case 2

                    index_Fond = cmb_Choice.SelectedIndex
                    Fich_Fond_JPG = Fond(cmb_Choice.SelectedIndex)
                    If INIT_APPLI Then
                        If index_Fond > 0 Then
                            Call Afficher_image(Fond(index_Fond))
                        Else
                            Call Afficher_image(Image_Bing)
                        End If

                    End If

            End Select

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' While the change runs, the button is disabled and the tray icon is orange. With Random on,
    ''' mode 2 asks for confirmation with Langue(28): OK resets the pile and runs ZapBing ten times
    ''' behind a Form4 progress bar, while Cancel resets the pile and runs ZapBing once. Other modes
    ''' run ZapBing once. With Random off, the current Bing image is applied. SetWallpaper_temp runs
    ''' in every case.
    ''' </summary>
    Private Sub btn_change_wallpaper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_change_wallpaper.Click
        Try
            b_change_fond_ecran_update = True
            t_wallpaper = 0
            nb_change_fond_ecran = 0
            Dim j As Integer
            ReDim change_fond_ecran(nb_change_fond_ecran)
            btn_change_wallpaper.Enabled = False
            Form3.ntInc.Icon = My.Resources.ZapBing_Orange
            If Random Then
                Select Case cmb_wallpaper.SelectedIndex
                    Case 2
                        Dim MsgReponse As Long
                        MsgReponse = MsgBox(Langue(28), MsgBoxStyle.OkCancel)

                        If MsgReponse = MsgBoxResult.Ok Then
                            nb_pile = 0
                            nb_pile_all = 0
                            start_pile = True
                            Reset_pile = True
                            Me.Hide()
                            Form4.Show()
                            Form4.ProgressBar1.Maximum = 10
                            Form4.ProgressBar1.Value = 0
                            ' DoEvents lets Form4 and its progress bar repaint between the
                            ' blocking ZapBing calls.
                            System.Windows.Forms.Application.DoEvents()
                            For j = 0 To 9
                                Form4.ProgressBar1.Value = j + 1
                                System.Windows.Forms.Application.DoEvents()
                                Call ZapBing()
                            Next j
                            Form4.Close()
                            System.Windows.Forms.Application.DoEvents()
                            Me.Show()
                            System.Windows.Forms.Application.DoEvents()
                        Else
                            nb_pile = 0
                            nb_pile_all = 0
                            start_pile = True
                            Reset_pile = True
                            Call ZapBing()
                        End If
                    Case Else
                        Call ZapBing()
                End Select



            Else
                Call SetWallpaper(Image_Bing)
            End If

            Call SetWallpaper_temp()
            btn_change_wallpaper.Enabled = True
            b_change_fond_ecran_update = False
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the list so that item i matches Scraps(i), with item 0 as the Langue(25) heading. A
    ''' missing Nom_cmb is filled from Nom. A stored index past the end falls back to 0; for
    ''' example, NB_Scrap 3 with index_Scrap 5 selects item 0.
    ''' </summary>
    Public Sub MAJ_cmb_Scrapbooking()
        Try
            Dim i As Integer

            cmb_Choice.Items.Clear()
            cmb_Choice.Items.Add(Langue(25))

            For i = 1 To NB_Scrap
                If Scraps(i).Nom_cmb = Nothing Then
                    Scraps(i).Nom_cmb = Scraps(i).Nom
                End If
                cmb_Choice.Items.Add(Scraps(i).Nom_cmb)
            Next

            If index_Scrap > NB_Scrap Then
                index_Scrap = 0
            End If
            cmb_Choice.SelectedIndex = index_Scrap

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list so that item i shows Fond(i) without its folder and extension, under the
    ''' Langue(25) heading. An index_Fond above NB_Fond is reset to 0.
    ''' </summary>
    Public Sub MAJ_cmb_Fonds()
        Try
            Dim i As Integer

            cmb_Choice.Items.Clear()
            cmb_Choice.Items.Add(Langue(25))

            For i = 1 To NB_Fond
                cmb_Choice.Items.Add(Path.GetFileNameWithoutExtension(Fond(i)))
            Next
            If index_Fond > NB_Fond Then
                index_Fond = 0
            End If
            cmb_Choice.SelectedIndex = index_Fond

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as MAJ_cmb_Fonds, but the heading is Langue(27), the label used for the pile mode.
    ''' </summary>
    Public Sub MAJ_cmb_Fonds_Pile()
        Try
            Dim i As Integer

            cmb_Choice.Items.Clear()
            cmb_Choice.Items.Add(Langue(27))


            For i = 1 To NB_Fond
                cmb_Choice.Items.Add(Path.GetFileNameWithoutExtension(Fond(i)))
            Next
            If index_Fond > NB_Fond Then
                index_Fond = 0
            End If

            cmb_Choice.SelectedIndex = index_Fond

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Stores the list text as Scroll_Time and restarts t_newimagebing at 0.
    ''' </summary>
    Private Sub cmb_scrollTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_scrollTime.SelectedIndexChanged
        Try
            t_newimagebing = 0
            Scroll_Time = cmb_scrollTime.Text
            Call ecrireINI(Fich_Config_INI, Utilisateur, "ScrollTime", Scroll_Time)

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Stores the list text as Wallpaper_Time and restarts t_wallpaper at 0.
    ''' </summary>
    Private Sub cmb_WallpaperTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_WallpaperTime.SelectedIndexChanged
        Try
            t_wallpaper = 0
            Wallpaper_Time = cmb_WallpaperTime.Text
            Call ecrireINI(Fich_Config_INI, Utilisateur, "WallPaperTime", Wallpaper_Time)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Saves the list choice for modes 0 to 3, as FormClosing does, then hides the window.
    ''' </summary>
    Private Sub btn_Fermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Fermer.Click
        Try

            Select Case cmb_wallpaper.SelectedIndex

                Case 0
                    Call ecrireINI(Fich_Config_INI, Utilisateur, "Choix_Choice", index_Scrap)

                Case 1
                    Call ecrireINI(Fich_Config_INI, Utilisateur, "Choix_Choice", index_Fond)

                Case 2, 3
                    Call ecrireINI(Fich_Config_INI, Utilisateur, "Choix_Choice", index_Fond)

            End Select

            Call SetProcessWorkingSetSize()
            Me.Hide()

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Applies a fixed preset: AutoStart, StartMin, AutoCheck and Random on, Wallpaper off, scroll
    ''' time 15 and wallpaper time 5. Each value is set, shown and written. The Click handlers do
    ''' not run, so Form3.Timer_Scroll and the t_ counters are left as they were.
    ''' chk_AutoStart.CheckedChanged does run, which adds the Run registry value.
    ''' </summary>
    Private Sub btn_BestConf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_BestConf.Click
        Try
            AutoStart = True
            chk_AutoStart.Checked = AutoStart
            Call ecrireINI(Fich_Config_INI, Utilisateur, "AutoStart", 1)

            StartMin = True
            chk_StartMin.Checked = StartMin
            Call ecrireINI(Fich_Config_INI, Utilisateur, "StartMin", 1)

            AutoCheck = True
            chk_AutoCheck.Checked = AutoCheck
            Call ecrireINI(Fich_Config_INI, Utilisateur, "AutoCheck", 1)

            Scroll_Time = 15
            cmb_scrollTime.Text = Scroll_Time
            Call ecrireINI(Fich_Config_INI, Utilisateur, "ScrollTime", Scroll_Time)

            Wallpaper = False
            chk_wallpaper.Checked = Wallpaper
            Call ecrireINI(Fich_Config_INI, Utilisateur, "Wallpaper", 0)

            Random = True
            chk_random.Checked = Random
            Call ecrireINI(Fich_Config_INI, Utilisateur, "Random", 1)
            Form3.ntInc.Icon = My.Resources.ZapBing_Vert

            Wallpaper_Time = 5
            cmb_WallpaperTime.Text = Wallpaper_Time
            Call ecrireINI(Fich_Config_INI, Utilisateur, "WallPaperTime", Wallpaper_Time)

        Catch
        End Try

    End Sub

End Class
