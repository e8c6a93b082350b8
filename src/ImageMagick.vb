' Builds desktop wallpapers by running the ImageMagick command-line tools (convert.exe,
' composite.exe, mogrify.exe from exedir) and GDI+ resizing, and keeps the shared lists these
' steps draw on. When b_change_fond_ecran_update is False, each tool call is appended to the
' change_fond_ecran queue rather than run, and exec_prog must then be called once per step, in
' order, until the queue empties, when SetWallpaper_temp is called. Photo effects, stacked "pile"
' placement, background stretching and scrapbooking templates are all chains of these calls
' writing into repfond_TMP, so later steps read files earlier steps write. chargerScrap and
' chargerFond fill the Scraps and Fond arrays from folders under the user's Pictures folder.
Imports System.IO
Imports ZapBing.Module1
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.InteropServices

Module ImageMagick
    ''' <summary>
    ''' Read once when the module is first used, so a later change of screen resolution is not seen
    ''' by the size calculations below.
    ''' </summary>
    Public desktopW As Integer = Screen.PrimaryScreen.Bounds.Width
    Public desktopH As Integer = Screen.PrimaryScreen.Bounds.Height


    Public b_scrapbooking_defaut As Boolean = True

    ''' <summary>
    ''' Filled from index 1 upward by scan_fichier_scrapbooking; slot 0 is left empty and NB_Scrap
    ''' is both the count and the highest index.
    ''' </summary>
    Public Scraps() As Scrap
    Public NB_Scrap As Integer
    Public index_Scrap As Integer

    ''' <summary>
    ''' Paths of the .jpg backgrounds, 1-based like Scraps, with NB_Fond as count and top index.
    ''' </summary>
    Public Fond() As String
    Public NB_Fond As Integer
    Public index_Fond As Integer
    Public ScrapFolder As String
    Public ScrapFolder_perso As String '-04-10-2013-
    Public Scrap_wallpaper_folder As String '-09-10-2013-
    Public repfond As String '-04-10-2013-
    ''' <summary>
    ''' Work folder for intermediate files; names such as "MASK_noir.jpg" are appended directly, so
    ''' the value must end with a directory separator.
    ''' </summary>
    Public repfond_TMP As String '-04-10-2013-
    ''' <summary>
    ''' True runs each ImageMagick step at once and waits for it; False only queues it in
    ''' change_fond_ecran for exec_prog.
    ''' </summary>
    Public b_change_fond_ecran_update As Boolean = False


    ''' <summary>
    ''' One queued tool call: the program path and its full argument string.
    ''' </summary>
    Structure commande
        Dim prog As String
        Dim arguments As String
    End Structure
    ''' <summary>
    ''' 1-based queue of pending tool calls; nb_change_fond_ecran is the count and the index of the
    ''' newest entry, and entries run oldest first.
    ''' </summary>
    Public change_fond_ecran() As commande
    Public nb_change_fond_ecran As Integer
    '####################################################################################################################################
    Public Structure Scrap
        ''' <summary>
        ''' Every field is kept as the string read from the template's .ini file; Wallpaper_Scrap
        ''' turns the numeric ones into numbers through implicit conversion when it does arithmetic
        ''' on them.
        ''' </summary>
        Dim enable As Boolean
        Dim Nom As String
        Dim Nom_cmb As String
        Dim Repertoire As String
        Dim Repertoire_Photo As String
        Dim Fichier As String
        ''' <summary>
        ''' Larg and Haut are the template's own pixel size; Size, X and Y are in the same pixel
        ''' space and get scaled to the desktop by Larg/desktopW or Haut/desktopH.
        ''' </summary>
        Dim Larg As String
        Dim Haut As String
        Dim Size As String
        Dim Ratio As String
        Dim X As String
        Dim Y As String
    End Structure
    '####################################################################################################################################
    Public Sub exec_prog()
        ' Callers must keep calling this until the count is zero; each call advances the queue by
        ' one step only.
        Try
            If nb_change_fond_ecran > 0 Then
                ' Only one queued step runs per call. The oldest entry (slot 1) is run and waited
                ' for, the rest shift down, and the array shrinks by one. If the last slot has no
                ' program, nothing runs and only the count drops. A step that fails to run is
                ' dropped all the same, so the queue still reaches its end.
                If change_fond_ecran(nb_change_fond_ecran).prog <> vbNullString Then
                    Try
                        Dim aProcess = New Process()
                        aProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        aProcess.StartInfo.FileName = change_fond_ecran(1).prog
                        aProcess.StartInfo.Arguments = change_fond_ecran(1).arguments
                        aProcess.Start()
                        aProcess.PriorityClass = ProcessPriorityClass.Idle
                        aProcess.WaitForExit()
                        aProcess.Close()
                    Catch ex As Exception
                    End Try
                    For i As Integer = 1 To nb_change_fond_ecran - 1
                        change_fond_ecran(i) = change_fond_ecran(i + 1)
                    Next
                End If
                nb_change_fond_ecran = nb_change_fond_ecran - 1
                ReDim Preserve change_fond_ecran(nb_change_fond_ecran)
                ' Emptying the queue is the trigger for SetWallpaper_temp, so it is called once
                ' after the final step.
                If nb_change_fond_ecran = 0 Then
                    SetWallpaper_temp()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs convert.exe hidden at idle priority and blocks until it exits, or queues the same call.
    ''' Any failure, such as a missing executable, is swallowed and no output file is written.
    ''' </summary>
    Private Sub image_convert(arguments As String)
        Try
            If b_change_fond_ecran_update Then
                Dim aProcess = New Process()
                aProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                aProcess.StartInfo.FileName = Path.Combine(exedir, "convert.exe")
                aProcess.StartInfo.Arguments = arguments
                aProcess.Start()
                aProcess.PriorityClass = ProcessPriorityClass.Idle
                aProcess.WaitForExit()
                aProcess.Close()
            Else
                nb_change_fond_ecran = nb_change_fond_ecran + 1
                ReDim Preserve change_fond_ecran(nb_change_fond_ecran)
                change_fond_ecran(nb_change_fond_ecran).prog = Path.Combine(exedir, "convert.exe")
                change_fond_ecran(nb_change_fond_ecran).arguments = arguments
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same run-or-queue handling as image_convert, for composite.exe.
    ''' </summary>
    Private Sub image_composite(arguments As String)
        Try
            If b_change_fond_ecran_update Then
                Dim aProcess = New Process()
                aProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                aProcess.StartInfo.FileName = Path.Combine(exedir, "composite.exe")
                aProcess.StartInfo.Arguments = arguments
                aProcess.Start()
                aProcess.PriorityClass = ProcessPriorityClass.Idle
                aProcess.WaitForExit()
                aProcess.Close()
            Else
                nb_change_fond_ecran = nb_change_fond_ecran + 1
                ReDim Preserve change_fond_ecran(nb_change_fond_ecran)
                change_fond_ecran(nb_change_fond_ecran).prog = Path.Combine(exedir, "composite.exe")
                change_fond_ecran(nb_change_fond_ecran).arguments = arguments
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same run-or-queue handling as image_convert, for mogrify.exe.
    ''' </summary>
    Private Sub image_mogrify(arguments As String)
        Try
            If b_change_fond_ecran_update Then
                Dim aProcess = New Process()
                aProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                aProcess.StartInfo.FileName = Path.Combine(exedir, "mogrify.exe")
                aProcess.StartInfo.Arguments = arguments
                aProcess.Start()
                aProcess.PriorityClass = ProcessPriorityClass.Idle
                aProcess.WaitForExit()
                aProcess.Close()
            Else
                nb_change_fond_ecran = nb_change_fond_ecran + 1
                ReDim Preserve change_fond_ecran(nb_change_fond_ecran)
                change_fond_ecran(nb_change_fond_ecran).prog = Path.Combine(exedir, "mogrify.exe")
                change_fond_ecran(nb_change_fond_ecran).arguments = arguments
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Image_resize(Source_path As String, W As Integer, H As Integer, DestinationPath As String)
        ' ImageMagick's WxH resize keeps the aspect ratio and fits the picture inside the box, so
        ' one side can end up smaller than asked.
        image_convert("""" & Source_path & """ -resize " & W & "x" & H & " """ & DestinationPath & """")
    End Sub
    Public Sub Masque_Noir(W As String, H As String)
        ' Written in colour: composite keeps the type of its base picture, and on a greyscale mask
        ' the photo laid on it would turn grey.
        image_convert("-size " & W & "x" & H & " xc:black -type TrueColor """ & repfond_TMP & "MASK_noir.jpg""")

    End Sub

    'Effet polaroid avec le nom du fichier
    Public Sub Polaroid_image(Source_path As String, Destination_path As String, Fichier_source As String)
        ' The file name becomes the caption under the polaroid frame; the transparent background
        ' keeps the area around the tilted frame see-through for later compositing.
        image_convert("-caption """ & Fichier_source & """ """ & Source_path & """ -gravity center -background xc:transparent +polaroid """ & Destination_path & """")
    End Sub

    'Effet polaroid pour la pile
    Public Sub Pile_image(Source_path As String, Destination_path As String)
        ' Captioned with Nom_pile, which Image_Fond_Photo_XY sets for the next placement, so this
        ' must run after that call for the caption to match the slot.
        image_convert("-caption """ & Nom_pile & """ """ & Source_path & """ -gravity center -background xc:transparent +polaroid """ & Destination_path & """")
    End Sub
    'Changer la taille de l'image pour l'ajuster au bureau
    Public Sub Redimentionner_Image_finale(ByVal path_source As String, ByVal path_destination As String)
        Try
            ' Integer assignment rounds the division; on 1920x1080 this gives 1280x720.
            Dim L As Integer = desktopW / 1.5
            Dim H As Integer = desktopH / 1.5
            image_convert("""" & path_source & """ -resize " & L & "x" & H & " """ & path_destination & """")
        Catch ex As Exception

        End Try
    End Sub

    'Changer la taille de l'image pour l'ajuster au bureau
    Public Sub Redimentionner_Image_Pile(ByVal path_source As String, ByVal path_destination As String)
        Try
            ' On 1920x1080 this gives 640x360, a third of the screen, so several stacked photos
            ' fit on one background.
            Dim L As Integer = desktopW / 3
            Dim H As Integer = desktopH / 3
            image_convert("""" & path_source & """ -resize " & L & "x" & H & " """ & path_destination & """")
        Catch ex As Exception

        End Try
    End Sub

    'Deformer une image
    Public Sub Deformer_Image(FichierSource As String, W As Integer, H As Integer, FichierDestination As String)
        Try
            ' Uses Form6's hidden picture boxes as working space. The picture is drawn straight
            ' into a W by H bitmap, so it is stretched to that size and its aspect ratio is not
            ' kept, unlike Image_resize.
            With Form6
                .PictureBox1.Visible = False
                .PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
                .PictureBox1.Image = System.Drawing.Image.FromFile(FichierSource)
                Dim iLargeur As Integer = W
                Dim iHauteur As Integer = H
                ' Drawing from a copy leaves PictureBox1's image untouched until both are disposed
                ' below.
                Dim originalImage As New Bitmap(Form6.PictureBox1.Image)
                Dim newImage As New Bitmap(iLargeur, iHauteur)
                Dim g = Graphics.FromImage(newImage)
                g.DrawImage(originalImage, 0, 0, iLargeur, iHauteur)
                g.Dispose()
                originalImage.Dispose()
                .PictureBox2.Left = 5
                .PictureBox2.Top = 5
                .PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
                .PictureBox2.Width = iLargeur
                .PictureBox2.Height = iHauteur
                .PictureBox2.Image = newImage
                'enregistrement
                .PictureBox2.Image.Save(FichierDestination, Imaging.ImageFormat.Jpeg)
                ' Image.FromFile keeps the source file locked until its image is disposed, so
                ' disposing both here lets the source and destination files be overwritten by the
                ' next run.
                .PictureBox1.Image.Dispose()
                .PictureBox2.Image.Dispose()
            End With
        Catch ex As Exception

        End Try
    End Sub
    'Image fond seule
    Public Sub Image_Fond_seule(Image_Fond As String, Destination_path As String)
        Try
            ' A missing background file writes nothing, leaving any earlier Destination_path file
            ' in place.
            If System.IO.File.Exists(Image_Fond) Then
                Deformer_Image(Image_Fond, desktopW, desktopH, Destination_path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    'Combiner deux images
    Public Sub Image_Fond_Photo(Source_path As String, Destination_path As String, Image_Fond As String)
        ' The background is stretched in-process at once, while the composite may only be queued;
        ' the shared Fond-resize.jpg must still hold this background when that queued step runs.
        Dim Photo_resize As String = repfond_TMP & "Fond-resize.jpg"
        Image_Fond_seule(Image_Fond, Photo_resize)
        image_composite("-gravity center """ & Source_path & """ """ & Photo_resize & """ """ & Destination_path & """")
    End Sub

    Public Sub Image_Fond_Photo_XY(Source_path As String, Destination_path As String, Image_Fond As String)
        Try
            Dim Xr As New Random()
            Dim xx As String, yy As String
            ' nb_pile picks one of nine spots (0 to 8) on the background; each adds random jitter
            ' so stacked photos do not line up exactly. Random.Next excludes its upper bound.
            Select Case nb_pile
                Case 0
                    ' On 1920x1080: x = 50..99 + 480 = +530..+579, y = 25..74 + Int(617.14 - 270)
                    ' = 25..74 + 347 = +372..+421.
                    xx = "+" & (Xr.Next(50, 100) + Int(desktopW / 2 - desktopW / 4))
                    yy = "+" & (Xr.Next(25, 75) + Int(desktopH / 1.75 - desktopH / 4))
                Case 1
                    xx = "+" & (Xr.Next(75, 125))
                    yy = "+" & (Xr.Next(75, 125))
                Case 2
                    xx = "+" & (Xr.Next(25, 50) + Int(desktopW / 2))
                    yy = "+" & (Xr.Next(75, 125))
                Case 3
                    xx = "+" & (Xr.Next(75, 125))
                    yy = "+" & (Xr.Next(-25, 25) + Int(desktopH / 1.75))
                Case 4
                    ' Slot 4 has no jitter: exactly half the width and height/1.75, e.g. +960+617
                    ' on 1920x1080.
                    xx = "+" & (Int(desktopW / 2))
                    yy = "+" & (Int(desktopH / 1.75))
                Case 5
                    xx = "+" & (Xr.Next(75, 125))
                    yy = "+" & (Xr.Next(-25, 25) + Int(desktopH / 1.75 - desktopH / 4))
                Case 6
                    xx = "+" & (Xr.Next(25, 50) + Int(desktopW / 2))
                    yy = "+" & (Xr.Next(-25, 25) + Int(desktopH / 1.75 - desktopH / 4))
                Case 7
                    xx = "+" & (Xr.Next(50, 100) + Int(desktopW / 2 - desktopW / 4))
                    yy = "+" & (Xr.Next(75, 125))
                Case 8
                    xx = "+" & (Xr.Next(50, 100) + Int(desktopW / 2 - desktopW / 4))
                    yy = "+" & (Xr.Next(-25, 25) + Int(desktopH / 1.75))
                ' Any value outside 0 to 8 is reset to 0 and placed like slot 0.
                Case Else
                    nb_pile = 0
                    xx = "+" & (Xr.Next(50, 100) + Int(desktopW / 2 - desktopW / 4))
                    yy = "+" & (Xr.Next(25, 75) + Int(desktopH / 1.75 - desktopH / 4))
            End Select

            ' A geometry without gravity offsets the photo's top-left corner from the background's
            ' top-left corner.
            image_composite("-geometry " & xx & yy & " """ & Source_path & """ """ & Image_Fond & """ """ & Destination_path & """")
            ' After nine placements the next spot is picked at random from 0 to 8.
            If nb_pile_all > 8 Then
                nb_pile = Xr.Next(0, 9)
            Else
                nb_pile_all = nb_pile_all + 1
                nb_pile = nb_pile + 1
            End If
            ' Sets the caption for the next Pile_image call: a fixed text only when the next spot
            ' is slot 4, empty otherwise.
            If nb_pile = 4 Then
                Nom_pile = "By ZapWallPaper"
            Else
                Nom_pile = ""
            End If

        Catch ex As Exception

        End Try
    End Sub

    'effet mat
    Public Sub Border1_image(Source_path As String, Destination_path As String)
        ' -raise adds a 10-pixel bevel around the edge without changing the image size.
        image_convert("""" & Source_path & """ -background black -raise 10 """ & Destination_path & """")

    End Sub
    'effet Glossy
    Public Sub Border2_image(Source_path As String, Destination_path As String)
        ' Each chop removes 6 pixels from two edges and the splice puts back 6 pixels of the gray
        ' background, first at the top-left and then, with SouthEast gravity, at the bottom-right;
        ' the size stays the same and +gravity resets the gravity afterwards.
        image_convert("""" & Source_path & """ -background gray -chop 6x6+0+0 -splice 6x6+0+0  -gravity SouthEast -chop 6x6+0+0 -splice 6x6+0+0 +gravity """ & Destination_path & """")

    End Sub
    '-03/022014-
    Private Sub RepScrap_Defaut()
        Try
            ' The aspect ratio, rounded to two decimals, names the folder: 1920/1080 gives 1.78.
            Dim F As Double = Format(desktopW / desktopH, "#.##")
            ' Str always writes a period as the decimal sign and a leading space for positive
            ' numbers, which Replace removes, so the folder is "1.78" whatever the regional
            ' settings.
            ScrapFolder = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyPictures, "ZapWallPaper", "Scrapbooking", "1", Replace(Str(F), " ", "")) & Path.DirectorySeparatorChar '-05-10-2013-
            Creation_repertoire(ScrapFolder)
            ScrapFolder_perso = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyPictures, "ZapWallPaper", "Scrapbooking", "2", Replace(Str(F), " ", "")) & Path.DirectorySeparatorChar '-4-10-2013-
            Creation_repertoire(ScrapFolder_perso)
        Catch ex As Exception

        End Try
    End Sub '-03/02/2014-
    '-03/022014-

    Public Sub chargerScrap()
        Try
            RepScrap_Defaut() '-03/02/2014-
            ' Resetting the count and array clears any earlier list before both folders are read
            ' again.
            NB_Scrap = 0
            ReDim Scraps(NB_Scrap)
            ' Templates from folder 1 get indices first, then those from ScrapFolder_perso; the
            ' prefix goes only into Nom_cmb so same-named entries from the two folders stay apart.
            Charger_scrapbooking_Repertoire(ScrapFolder, "1: ")
            Charger_scrapbooking_Repertoire(ScrapFolder_perso, "2: ") '-04-10-2013-
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Charger_scrapbooking_Repertoire(ipath As String, t As String)
        Try
            scan_fichier_scrapbooking(ipath, "*.ini", t)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub scan_fichier_scrapbooking(ipath As String, ext As String, t As String)
        Try
            Dim ff As String, fo As String
            Dim searchoption As System.IO.SearchOption
            searchoption = System.IO.SearchOption.TopDirectoryOnly
            ' Only the folder itself is read, not its subfolders.
            For Each fo In System.IO.Directory.GetFiles(ipath, ext, searchoption)
                ' An .ini counts only when a .gif with the same base name sits beside it;
                ' otherwise the else branch deletes the .ini.
                If System.IO.File.Exists(System.IO.Path.GetDirectoryName(fo) & Path.DirectorySeparatorChar & System.IO.Path.GetFileNameWithoutExtension(fo) & ".gif") Then
                    ff = fo
                    ' The text test runs on the whole path, case-insensitively, so a folder name
                    ' containing it admits every paired .ini there.
                    If InStr(ff, "Bing", CompareMethod.Text) Then
                        NB_Scrap = NB_Scrap + 1
                        ReDim Preserve Scraps(NB_Scrap)
                        If System.IO.File.Exists(ff) Then

                            Scraps(NB_Scrap).enable = lireINI(ff, "Scrap", "E")
                            Scraps(NB_Scrap).Nom = lireINI(ff, "Scrap", "N")
                            Scraps(NB_Scrap).Nom_cmb = t & lireINI(ff, "Scrap", "N")
                            Scraps(NB_Scrap).Repertoire = System.IO.Path.GetDirectoryName(fo) & Path.DirectorySeparatorChar
                            Scraps(NB_Scrap).Repertoire_Photo = lireINI(ff, "Scrap", "R")
                            ' A photo folder that no longer exists is cleared both in memory and
                            ' in the .ini, so the stale path is not read again.
                            If System.IO.Directory.Exists(Scraps(NB_Scrap).Repertoire_Photo) Then

                            Else
                                Scraps(NB_Scrap).Repertoire_Photo = ""
                                ecrireINI(ff, "Scrap", "R", "")
                            End If
                            Scraps(NB_Scrap).Fichier = System.IO.Path.GetFileNameWithoutExtension(fo) & ".gif"
                            Scraps(NB_Scrap).Larg = lireINI(ff, "Scrap", "W") ''30-09-2013-
                            Scraps(NB_Scrap).Haut = lireINI(ff, "Scrap", "H") '30-09-2013-
                            Scraps(NB_Scrap).Size = lireINI(ff, "Scrap", "P")
                            Scraps(NB_Scrap).Ratio = lireINI(ff, "Scrap", "P2")
                            ' A template with no P2 key gets a ratio of 1.87.
                            If Scraps(NB_Scrap).Ratio = vbNullString Then
                                Scraps(NB_Scrap).Ratio = "1.87"
                            End If
                            Scraps(NB_Scrap).X = lireINI(ff, "Scrap", "X")
                            Scraps(NB_Scrap).Y = lireINI(ff, "Scrap", "Y")
                        End If
                    End If
                Else
                    Kill(System.IO.Path.GetDirectoryName(fo) & Path.DirectorySeparatorChar & System.IO.Path.GetFileNameWithoutExtension(fo) & ".ini")
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Wallpaper_Scrap(Source_path As String, Destination_path As String, num As Integer)
        Try
            Dim Source As String = Scraps(num).Repertoire & Scraps(num).Fichier
            Dim Photo_resize As String = repfond_TMP & "Fond-resize.gif"
            Dim xx As String = Scraps(num).X, yy As String = Scraps(num).Y
            Dim W As Double
            Dim R As Double
            Dim L As Integer, H As Integer, X As Integer, Y As Integer
            ' Val only understands a period, so a comma decimal is converted first; "1,5" becomes
            ' 1.5.
            R = Val(Replace(Scraps(num).Ratio, ",", "."))
            Dim T As Double = calcul_ratio_image(Source_path)
            ' R becomes the smaller of the template ratio and the photo's own ratio. An unreadable
            ' photo gives T = 0, which wins here and then falls to the 1.25 default below.
            If T < Format(R, "#.##") Then
                R = T
            End If
            ' L is the hole width scaled from template pixels to desktop pixels: Size * desktopW /
            ' Larg. With Larg 2000, Size 800 and a 1920-wide screen, L = 768.
            W = (Scraps(num).Larg) / desktopW
            W = Scraps(num).Size / W
            L = W

            If R = 0 Then
                R = 1.25
            End If
            ' With R = 1.5 and L = 768, H = 512.
            H = L / R
            ' X and Y shrink the hole size by half of the template's overhang beyond the desktop:
            ' 768 - (2000 - 1920) / 2 = 728 and, with Haut 1200, 512 - (1200 - 1080) / 2 = 452.
            W = (Scraps(num).Larg - desktopW) / 2
            W = L - W
            X = Int(W)
            W = (Scraps(num).Haut - desktopH) / 2
            W = H - W
            Y = Int(W)
            ' The template is fitted to the desktop, keeping its aspect ratio, for use as the top
            ' layer.
            Image_resize(Source, desktopW, desktopH, Photo_resize)
            Masque_Noir(desktopW, desktopH)
            ' The photo is fitted inside X by Y, then centred and padded or cropped to exactly L
            ' by H.
            image_convert("""" & Source_path & """ -resize " & X & "x" & Y & " -gravity center -extent " & L & "x" & H & " """ & Destination_path & """")
            ' sX and sY scale the template's hole position to the desktop: X = 300 gives 300 *
            ' 1920 / 2000 = 288, Y = 200 gives 200 * 1080 / 1200 = 180.
            W = (Scraps(num).Larg) / desktopW
            W = (Scraps(num).X) / W
            Dim sX As Integer = Int(W)
            W = (Scraps(num).Haut) / desktopH
            W = (Scraps(num).Y) / W
            Dim sY As Integer = Int(W)
            ' A negative value already carries its minus sign, while a positive one needs an
            ' explicit "+" for the geometry, e.g. "+288+180".
            If sX < 0 Then
                xx = sX
            Else
                xx = "+" & sX
            End If
            If sY < 0 Then
                yy = sY
            Else
                yy = "+" & sY
            End If
            ' Places the sized photo on the black full-screen mask at the hole position, replacing
            ' Destination_path with the result.
            image_composite("-geometry " & xx & yy & " """ & Destination_path & """ """ & repfond_TMP & "MASK_noir.jpg"" """ & Destination_path & """")
            ' The template is laid over the photo on black, so the photo shows only where the
            ' template lets it through; this must follow the previous step because both read and
            ' write Destination_path.
            image_composite("""" & Photo_resize & """ """ & Destination_path & """ """ & Destination_path & """")
        Catch ex As Exception

        End Try
    End Sub

    Public Function calcul_ratio_image(Image_source As String) As Double
        Try
            Dim img As Image
            img = Image.FromFile(Image_source)
            ' Width divided by height, rounded to two decimals: 1920x1080 gives 1.78. On any
            ' failure the function returns 0.
            calcul_ratio_image = Format(img.Width / img.Height, "#.##")
            img.Dispose()
        Catch ex As Exception

        End Try

    End Function

    Public Sub chargerFond()
        Try
            NB_Fond = 0
            ' Slot 0 stays empty; files found are added from index 1.
            ReDim Fond(NB_Fond)
            Charger_fond_Repertoire(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyPictures, "ZapWallPaper", "Wallpapers") & Path.DirectorySeparatorChar)

        Catch ex As Exception

        End Try
    End Sub

    Public Sub Charger_fond_Repertoire(ipath As String)
        Try
            scan_fichier_fonds(ipath, "*.jpg")
        Catch ex As Exception

        End Try
    End Sub

    Public Sub scan_fichier_fonds(ipath As String, ext As String)
        Try
            ' A missing folder leaves the list empty with NB_Fond at 0.
            If Not Directory.Exists(ipath) Then Exit Sub
            Dim f As String
            Dim searchoption As System.IO.SearchOption
            searchoption = System.IO.SearchOption.AllDirectories
            If System.IO.Directory.Exists(ipath) Then
                ' Subfolders are searched too; every match is appended in the order GetFiles
                ' returns them.
                For Each f In System.IO.Directory.GetFiles(ipath, ext, searchoption)

                    NB_Fond = NB_Fond + 1
                    ReDim Preserve Fond(NB_Fond)
                    Fond(NB_Fond) = f

                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

End Module
