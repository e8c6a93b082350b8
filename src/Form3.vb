' Runs hidden and drives the application from its tray icon. On load it reads settings from a
' per-user section of an INI file in the program folder, writing defaults first if the file is
' missing. It then checks each value's range, builds the working folders and shows or hides Form1.
' Three timers share module-level counters: Timer_Scroll moves through five Bing addresses and
' reloads the page, Timer_bing fetches the image and applies it once its count passes 4, and
' Timer_Wallpaper handles random changes and periodic exec_prog calls. A tray double-click forces
' a change, and closing the form ends the process.
Imports System.IO
Public Class Form3

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


        ' A failing step is skipped and the load goes on with the next one, so the later steps
        ' (timers, folders, window state) still run.
        On Error Resume Next

            ' Element 0 of the command-line arguments is the path the program was launched from.
            Dim Applifullname As String = Environment.GetCommandLineArgs()(0)
            ' Everything before the last directory separator of the launch path is the program
            ' folder; a path without one makes Substring throw, and exedir is left unset.
            exedir = Applifullname.Substring(0, Applifullname.LastIndexOf(Path.DirectorySeparatorChar))
            ' The Windows user name is the section name for every read and write, so each account
            ' keeps its own values in the same file.
            Utilisateur = System.Environment.UserName
            ' The form is only a host for the tray icon and timers, so it stays invisible.
            Me.Visible = False

            Fich_Config_INI = Path.Combine(exedir, "ZapBing.ini")

            ' Defaults are written only when the file is absent. "Country" is not among them, and
            ' the range check below turns any value outside 0–4 into 0.
            If System.IO.File.Exists(Fich_Config_INI) Then

            Else
                'ON CREER

                ecrireINI(Fich_Config_INI, Utilisateur, "Language", "Fr")
                ecrireINI(Fich_Config_INI, Utilisateur, "AutoStart", 0)
                ecrireINI(Fich_Config_INI, Utilisateur, "StartMin", 0)
                ecrireINI(Fich_Config_INI, Utilisateur, "AutoCheck", 1)
                ecrireINI(Fich_Config_INI, Utilisateur, "ScrollTime", 15)
                ecrireINI(Fich_Config_INI, Utilisateur, "Wallpaper", 1)
                ecrireINI(Fich_Config_INI, Utilisateur, "Random", 0)
                ecrireINI(Fich_Config_INI, Utilisateur, "WallPaperTime", 1)
                ecrireINI(Fich_Config_INI, Utilisateur, "Choix_wallpaper", 0)
                ecrireINI(Fich_Config_INI, Utilisateur, "Choix_Choice", 14)

            End If

            'Choix Langue
            Choix_Langue = lireINI(Fich_Config_INI, Utilisateur, "Language")
            ' The language is applied right after it is read, before any other setting.
            Change_Langue()
            'AutoStart
            AutoStart = string_boolean(lireINI(Fich_Config_INI, Utilisateur, "AutoStart"))
            'index_Adresse_Bing
            index_Adresse_Bing = string_integer(lireINI(Fich_Config_INI, Utilisateur, "Country"))
            ' 0–4 are the five positions Timer_Scroll cycles through. A stored 7, for example,
            ' becomes 0.
            If index_Adresse_Bing < 0 Or index_Adresse_Bing > 4 Then
                index_Adresse_Bing = 0
            End If
            'AutoCheck
            AutoCheck = string_boolean(lireINI(Fich_Config_INI, Utilisateur, "AutoCheck"))
            ' AutoCheck alone decides whether automatic address scrolling runs.
            If AutoCheck = True Then
                Timer_Scroll.Enabled = True
            Else
                Timer_Scroll.Enabled = False
            End If
            'ScrollTime
            Scroll_Time = string_integer(lireINI(Fich_Config_INI, Utilisateur, "ScrollTime"))
            ' "Not > 0" catches both zero and negatives, so a stored 0 or -3 becomes 5.
            If Not Scroll_Time > 0 Then
                Scroll_Time = 5
            End If
            'Wallpaper
            Wallpaper = string_boolean(lireINI(Fich_Config_INI, Utilisateur, "Wallpaper"))
            'WallpaperTime
            Wallpaper_Time = string_integer(lireINI(Fich_Config_INI, Utilisateur, "WallpaperTime"))
            If Not Wallpaper_Time > 0 Then
                Wallpaper_Time = 5
            End If
            'ZapBing aléatoire
            Random = string_boolean(lireINI(Fich_Config_INI, Utilisateur, "Random"))
            ' The icon colour shows the mode: green when Random is on, blue when it is off.
            If Random = True Then
                ntInc.Icon = My.Resources.ZapBing_Vert
            Else
                ntInc.Icon = My.Resources.ZapBing_Bleu
            End If


            'déterminer repertoire du profil
            Dim rep_travail2 As String
            ' The temp path is split on the separator. For "C:\Users\name\AppData\Local\Temp", the
            ' first three pieces are "C:", "Users" and "name".
            rep_travail2 = My.Computer.FileSystem.SpecialDirectories.Temp
            Dim repertoire2() As String
            repertoire2 = Split(rep_travail2, Path.DirectorySeparatorChar)
            Rep_IE_Temp_Perso = lireINI(Fich_Config_INI, Utilisateur, "Source")
            ' In VB, comparing a String to Nothing is also true for an empty string, so a blank
            ' "Source" gets the default too.
            If Rep_IE_Temp_Perso = Nothing Then


                ' The trailing empty element adds a final separator, as in
                ' "C:\Users\name\AppData\Local\Microsoft\Windows\".
                Rep_IE_Temp_Perso = Join({repertoire2(0), repertoire2(1), repertoire2(2), "AppData", "Local", "Microsoft", "Windows", ""}, Path.DirectorySeparatorChar)
                If Directory.Exists(Rep_IE_Temp_Perso) Then

                Else
                    ' If that folder is missing, the profile root is used instead, as in
                    ' "C:\Users\name\".
                    Rep_IE_Temp_Perso = Join({repertoire2(0), repertoire2(1), repertoire2(2), ""}, Path.DirectorySeparatorChar)
                End If
            End If


            Repertorie_Bing = lireINI(Fich_Config_INI, Utilisateur, "Destination")

            If Repertorie_Bing = Nothing Then
                ' The default Bing folder ends with a separator, like the other folder values
                ' built here.
                Repertorie_Bing = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyPictures, "ZapWallPaper", "Pictures", "Bing") + Path.DirectorySeparatorChar
            End If

            If System.IO.Directory.Exists(Repertorie_Bing) Then

            Else
                ' CreateDirectory also creates any missing parent folders, such as ZapWallPaper
                ' and Pictures.
                System.IO.Directory.CreateDirectory(Repertorie_Bing)

            End If


            repfond = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyPictures, "ZapWallPaper")
            Creation_repertoire(repfond)

            repfond_TMP = Path.Combine(repfond, "Temp", "ZapBing") + Path.DirectorySeparatorChar
            Creation_repertoire(repfond_TMP)
            ' The black mask at the screen's size, which every mode falls back on, made now.
            b_change_fond_ecran_update = True
            Masque_Noir(desktopW, desktopH)
            ' The flag is cleared at once, so it is raised only while the mask is produced.
            b_change_fond_ecran_update = False

            ' For user "bob", this gives ZapBing-bob.xml and ZapBing-bob-Random.xml in the program
            ' folder.
            Fich_Config = Path.Combine(exedir, "ZapBing" + "-" + Environment.UserName + ".xml")
            Fich_Config_XML = Path.Combine(exedir, System.IO.Path.GetFileNameWithoutExtension(Fich_Config) + "-Random" + ".xml")


            ' This runs only after the Bing folder and both XML paths are set.
            Sauvegarder_Configuration(Repertorie_Bing)

            ' Both lists are loaded before the saved choice is read below.
            chargerScrap()
            chargerFond()


            Choix_wallpaper = string_integer(lireINI(Fich_Config_INI, Utilisateur, "Choix_wallpaper"))
            ' Mode 0 restores index_Scrap. Modes 1, 2 and 3 all restore index_Fond from the same
            ' key. Any other value leaves both untouched.
            Select Case Choix_wallpaper

                Case 0
                    index_Scrap = string_integer(lireINI(Fich_Config_INI, Utilisateur, "Choix_Choice"))
                Case 1
                    index_Fond = string_integer(lireINI(Fich_Config_INI, Utilisateur, "Choix_Choice"))
                Case 2
                    index_Fond = string_integer(lireINI(Fich_Config_INI, Utilisateur, "Choix_Choice"))
                Case 3
                    index_Fond = string_integer(lireINI(Fich_Config_INI, Utilisateur, "Choix_Choice"))
            End Select
            StartMin = string_boolean(lireINI(Fich_Config_INI, Utilisateur, "StartMin"))

            ' With StartMin on, only the tray icon is visible. Otherwise Form1 opens in its normal
            ' state.
            If StartMin = True Then
                Form1.Hide()
            Else
                Form1.Show()
                Form1.WindowState = FormWindowState.Normal
            End If


            ' The counter is preset to the threshold, so the first Timer_Scroll tick switches at
            ' once. With Scroll_Time 15 it starts at 900, and one tick gives 901 > 900.
            t_newimagebing = Scroll_Time * 60 'faire  X minutes
            ' Unlike Timer_Scroll, this timer starts regardless of any setting.
            Timer_Wallpaper.Enabled = True
    End Sub

    Private Sub Form3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Quitter()
    End Sub

    Private Sub Quitter()
        ' The icon is hidden first because End stops the process at once, without disposing the
        ' form's components.
        ntInc.Visible = False
        End

    End Sub

    Private Sub Timer_bing_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_bing.Tick


        Try
            ' Each tick advances the progress bar. On the fifth tick t_chargement is 5, which is
            ' over 4, so the bar shows 6, then 7 after the image is applied, then 0.
            t_chargement += 1
            Form1.TSP_Timer.Value = t_chargement + 1
            If t_chargement > 4 Then
                Timer_bing.Enabled = False
                Form1.TSP_Timer.Value = t_chargement + 1
                Form1.Rechercher_Imgage_Bing()


                ' The wallpaper is set only when an image was found and the Wallpaper option is
                ' on.
                If Not Image_Bing = Nothing Then
                    If Wallpaper = True Then

                        ' INIT_APPLI is false only on the first pass since start. That pass also
                        ' calls SetWallpaper_temp inside the update flag, while later passes only
                        ' call SetWallpaper.
                        If INIT_APPLI = False Then


                            b_change_fond_ecran_update = True
                            SetWallpaper(Image_Bing)

                            SetWallpaper_temp()
                            b_change_fond_ecran_update = False
                        Else
                            SetWallpaper(Image_Bing)

                        End If

                    End If

                End If

                Form1.TSP_Timer.Value = 7

                ' Resetting the counter makes the next run of this timer wait another five ticks.
                t_chargement = 0
                SetProcessWorkingSetSize()
                Form1.TSP_Timer.Value = 0
                Form1.TSSL_Timer.Text = Langue(13)
                ' This marks the first load as done, so later passes take the shorter branch
                ' above.
                INIT_APPLI = True

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Timer_Scroll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Scroll.Tick
        Try
            t_newimagebing += 1
            ' With Scroll_Time 15, the address changes on the 901st tick after each reset.
            If t_newimagebing > Scroll_Time * 60 Then
                t_newimagebing = 0
                'deplacement combo

                index_Adresse_Bing += 1


                ' The index wraps from 4 to 0, and the combo box is set to the same index.
                If index_Adresse_Bing > 4 Then
                    index_Adresse_Bing = 0
                End If
                Form1.CB_Bing.SelectedIndex = index_Adresse_Bing
                Form1.TSP_Timer.Value = 1
                ' The page is reloaded only after the combo box shows the new address.
                Chargement_page_WEB()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Counts Timer_Wallpaper ticks between exec_prog calls. It is a field so the count survives
    ''' from tick to tick.
    ''' </summary>
    Dim t1 As Integer
    Private Sub Timer_Wallpaper_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Wallpaper.Tick

        Try

            t_wallpaper += 1

            ' With the default WallpaperTime of 1, a random change fires on the 61st tick.
            If t_wallpaper > Wallpaper_Time * 60 Then
                t_wallpaper = 0
                If Random = True Then
                    nb_change_fond_ecran = 0
                    ' ReDim without Preserve empties the array down to a single element before
                    ' ZapBing runs.
                    ReDim change_fond_ecran(0 To nb_change_fond_ecran)

                    ZapBing()
                End If
            End If
            If Wallpaper = True Or Random = True Then
                t1 = t1 + 1

                ' This counter is separate from t_wallpaper. t1 runs 1 to 6, exec_prog fires at 6,
                ' then t1 returns to 0, so it fires every sixth tick while either mode is on.
                If t1 > 5 Then

                    exec_prog()
                    t1 = 0
                End If
            End If


        Catch ex As Exception

        End Try

    End Sub
    Private Sub ntInc_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ntInc.MouseDoubleClick

        Try
            ' The counters are reset for any button, so the automatic timers start their waits
            ' again.
            t_chargement = 0
            t_newimagebing = 0
            nb_change_fond_ecran = 0
            ReDim change_fond_ecran(0 To nb_change_fond_ecran)

            ' Only a left double-click changes the wallpaper.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                b_change_fond_ecran_update = True
                Form1.btn_change_wallpaper.Enabled = False
                ntInc.Icon = My.Resources.ZapBing_Orange
                If Random = True Then
                    ZapBing()
                Else

                    ' Without Random mode, the current Image_Bing is applied again.
                    SetWallpaper(Image_Bing)

                End If

                SetWallpaper_temp()

                ' The button is re-enabled and the flag cleared only after SetWallpaper_temp
                ' returns.
                Form1.btn_change_wallpaper.Enabled = True
                b_change_fond_ecran_update = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OuvrirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OuvrirToolStripMenuItem.Click
        Try
            Form1.Show()
            Form1.WindowState = FormWindowState.Normal
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each language item sets the code and applies it. It then saves the code under the "Language"
    ''' key that is read at load.
    ''' </summary>
    Private Sub EnglishToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnglishToolStripMenuItem.Click
        Try
            Choix_Langue = "En"
            Change_Langue()
            EnglishToolStripMenuItem.Checked = True
            FrenchToolStripMenuItem.Checked = False
            ecrireINI(Fich_Config_INI, Utilisateur, "Language", Choix_Langue)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrenchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrenchToolStripMenuItem.Click
        Try
            Choix_Langue = "Fr"
            EnglishToolStripMenuItem.Checked = False
            FrenchToolStripMenuItem.Checked = True
            Change_Langue()
            ecrireINI(Fich_Config_INI, Utilisateur, "Language", Choix_Langue)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub EspagnolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EspagnolToolStripMenuItem.Click
        Try
            ' This follows the same steps as the other language items, with the code "Sp".
            Choix_Langue = "Sp"
            EnglishToolStripMenuItem.Checked = False
            FrenchToolStripMenuItem.Checked = True
            Change_Langue()
            ecrireINI(Fich_Config_INI, Utilisateur, "Language", Choix_Langue)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ItalienToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItalienToolStripMenuItem.Click
        Try
            Choix_Langue = "It"
            EnglishToolStripMenuItem.Checked = False
            FrenchToolStripMenuItem.Checked = True
            Change_Langue()
            ecrireINI(Fich_Config_INI, Utilisateur, "Language", Choix_Langue)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub AllemandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllemandToolStripMenuItem.Click
        Try
            Choix_Langue = "De"
            EnglishToolStripMenuItem.Checked = False
            FrenchToolStripMenuItem.Checked = True
            Change_Langue()
            ecrireINI(Fich_Config_INI, Utilisateur, "Language", Choix_Langue)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub AProposToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AProposToolStripMenuItem.Click
        Try
            ' Show opens the About box without blocking the tray menu.
            AboutBox.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub QuitterToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitterToolStripMenuItem2.Click

        Try

            ' This is the same exit path as closing the form.
            Quitter()
        Catch ex As Exception

        End Try
    End Sub

End Class
