' Keeps a catalogue of the images in a folder and sets them one after another as the desktop
' wallpaper. Sauvegarder_Configuration scans the folder, sorts the paths and saves them to the
' Fich_Config catalogue. Generer_tableau_Aleatoire and Ecrire_NEW_Aleatoire then build and save a
' shuffled order to Fich_Config_XML, and Charger_Configuration reloads both files into xFile_image
' and xFile_index. Rand reads those two objects to pick the next path, and SetWallpaper composes
' that image in repfond_TMP according to Choix_wallpaper before SetWallpaper_temp applies it.
' Change_Langue fills the Langue table and pushes its texts onto Form1 and Form3, and most
' routines end in a Catch that does nothing.
Imports System.Drawing.Imaging
Imports System.Text
Imports Microsoft.Win32

Module Module1

    Public exedir As String
    Public INIT_APPLI As Boolean = False
    Public StartMin As Boolean = False
    Public AutoStart As Boolean = False
    Public Utilisateur As String
    Public Fich_Config_INI As String
    Public Fich_Fond_JPG As String
    ''' <summary>
    ''' Folder that Rand, SetWallpaper and Ajouter_NEW_Image_Bing rescan whenever a catalogued image
    ''' is missing or a new one is not yet listed.
    ''' </summary>
    Public Repertorie_Bing As String
    Public index_Adresse_Bing As Integer
    Public AutoCheck As Boolean
    Public Scroll_Time As Integer
    Public Wallpaper As Boolean
    Public Wallpaper_Time As Integer
    ''' <summary>
    ''' Picks the layout branch in SetWallpaper: 0 standard, 1 Polaroid, 2 stack, 3 centred, 4 full
    ''' screen; other values only copy the source file.
    ''' </summary>
    Public Choix_wallpaper As Integer
    ''' <summary>
    ''' Chooses the tray icon colour once a wallpaper is applied (green when True, blue otherwise).
    ''' Because this Boolean is named Random, the module writes System.Random in full wherever it
    ''' needs the class.
    ''' </summary>
    Public Random As Boolean
    Public Bing_New_Nom As String
    Public Bing_New_Date As String
    Public Rep_IE_Temp_Perso As String
    ''' <summary>
    ''' Path compared, as exact text, against every catalogue entry by Ajouter_NEW_Image_Bing.
    ''' </summary>
    Public Image_Bing As String
    Public Image_Bing_old As String
    ''' <summary>
    ''' Cleared by Chargement_page_WEB before each navigation starts.
    ''' </summary>
    Public b_bing As Boolean
    Public t_chargement As Integer = 0
    Public t_newimagebing As Integer = 0
    Public t_wallpaper As Integer = 0
    Public Choix_Langue As String
    ''' <summary>
    ''' Catalogue file: a "nb" attribute and one Img1..ImgN element per path under xml/Chemin.
    ''' </summary>
    Public Fich_Config As String
    ''' <summary>
    ''' Shuffle file: the saved read position under xml/IMG/Index and the order as
    ''' TAB00000..TABnnnnn under xml/RND.
    ''' </summary>
    Public Fich_Config_XML As String
    ''' <summary>
    ''' Count of catalogued images, set by the scan and then reloaded from the catalogue's "nb"
    ''' attribute; Rand and ZapBing do nothing while it is 0.
    ''' </summary>
    Public nb_images As Integer
    ''' <summary>
    ''' One-based list of scanned paths, with slot 0 unused, so fichier(i) becomes element Img i of
    ''' the catalogue.
    ''' </summary>
    Public fichier() As String
    ''' <summary>
    ''' t_rnd holds t_max + 1 values, 0 and then 1 to t_max shuffled, and t_rnd_index is the current
    ''' read position in it.
    ''' </summary>
    Public t_rnd() As Integer
    Public t_rnd_index As Integer
    ''' <summary>
    ''' t_max is the size of the last shuffle and bounds the TAB elements that Ecrire_NEW_Aleatoire
    ''' writes.
    ''' </summary>
    Public t_max, t_max_old As Integer
    ''' <summary>
    ''' Last path chosen by Rand; it is returned again unchanged when the catalogue is empty.
    ''' </summary>
    Public s_image As String
    Public nb_pile As Integer
    Public nb_pile_all As Integer
    Public Nom_pile As String

    ''' <summary>
    ''' Both objects are filled by Charger_Configuration, xFile_image from the catalogue and
    ''' xFile_index from the shuffle file, and Rand reads them on every call.
    ''' </summary>
    Public xFile_image As New XMLFile
    Public xFile_index As New XMLFile

    '-------------------------------------------------------------------------------------------------------------------------------------------------
    Structure ImageBing
        Dim Fichier As String
        Dim DateHeure As String
    End Structure
    Public IMG_Bing() As ImageBing
    Public Nb_IMG_Bing As Integer

#Region "WinAPI"
    ''' <summary>
    ''' Split on "." and matched against a file's extension with its dot removed, so adding a type
    ''' means appending ".ext" in each letter case to be accepted.
    ''' </summary>
    Public ftype As String = ".bmp.jpg.jpeg.BMP.JPG.JPEG.tif.TIF.png.PNG"
    ''' <summary>
    ''' Called only by SetWallpaper_temp, which passes the path of the BMP it has just written.
    ''' </summary>
    Private Declare Auto Function SystemParametersInfo Lib "user32.dll" (ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As String, ByVal fuWinIni As Integer) As Integer

    ''' <summary>
    ''' The ANSI entry point fills the StringBuilder that lireINI supplies, up to the size passed
    ''' with it.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias _
"GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal _
lpKeyName As String, ByVal lpDefault As String, ByVal _
lpReturnedString As StringBuilder, ByVal nSize As Int32, ByVal lpFileName _
As String) As Int32

    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias _
"WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal _
lpKeyName As String, ByVal lpString As String, ByVal lpFileName As _
String) As Integer

    ''' <summary>
    ''' The wrapper sub below has the same name but no parameters, so a call with no arguments
    ''' resolves to the wrapper and the three-argument call inside it resolves to this API. Passing
    ''' -1 for both sizes asks Windows to trim the process working set.
    ''' </summary>
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Boolean

#End Region


#Region "Langages"
    ''' <summary>
    ''' Twenty-nine texts, indices 0 to 28, and every language case writes all of them, so each
    ''' index means the same thing in every language and the controls below read them by fixed
    ''' position.
    ''' </summary>
    Public Langue(28) As String

    ''' <summary>
    ''' Unchecks all five language menu items, fills Langue for Choix_Langue and checks the matching
    ''' item, then copies the texts onto the controls. Combo box items are replaced by position, so
    ''' cmb_wallpaper and CB_Bing each need at least five items. An exception stops the update
    ''' partway and is ignored, so controls later in the list keep their old text.
    ''' </summary>
    Public Sub Change_Langue()
        Try
            'with la form3
            Form3.EnglishToolStripMenuItem.Checked = False
            Form3.FrenchToolStripMenuItem.Checked = False
            Form3.EspagnolToolStripMenuItem.Checked = False
            Form3.ItalienToolStripMenuItem.Checked = False
            Form3.AllemandToolStripMenuItem.Checked = False

            ' Codes other than "Fr", "Sp", "It" and "De" fall through to English, including an
            ' empty or unset Choix_Langue.
            Select Case Choix_Langue
                ' Français
                Case "Fr"
                    Langue(0) = "Démarrage automatique avec Windows"
                    Langue(1) = "Minimisé"
                    Langue(2) = "Vérification auto"
                    Langue(3) = "Défaut"
                    Langue(4) = "Allemand"
                    Langue(5) = "Autralie"
                    Langue(6) = "Français"
                    Langue(7) = "Japon"
                    Langue(8) = "Ouvrir"
                    Langue(9) = "Langue"
                    Langue(10) = "A propos"
                    Langue(11) = "Quitter"

                    Langue(12) = "Chargement de la page en cours..."
                    Langue(13) = "Terminé"

                    Langue(14) = "A propos"
                    Langue(15) = "Le moteur de recherche de Microsoft (Bing), propose tous les jours et suivant votre localisation, une image différente sur sa page WEB. Les images étant en hautes résolutions pourquoi ne pas s’en servir comme fond d’écran ?"
                    Langue(16) = "Afficher comme fond d'écran"
                    Langue(17) = "Changement aléatoire"
                    Langue(18) = "Thèmes"
                    Langue(19) = "Centrer"
                    Langue(20) = "Plein écran"
                    Langue(21) = "Choix"
                    Langue(22) = "Meilleur configuration"
                    Langue(23) = "Mode"
                    Langue(24) = "Polaroid"
                    Langue(25) = "Aléatoire"
                    Langue(26) = "Pile Photo"
                    Langue(27) = "Sans"
                    Langue(28) = "Voulez vous créer les 9 premières images ?"
                    Form3.FrenchToolStripMenuItem.Checked = True

                Case "Sp"
                    ' Espagnole
                    Langue(0) = "Inicio automático con Windows"
                    Langue(1) = "Minimizado"
                    Langue(2) = "Autocheck"
                    Langue(3) = "Predeterminado"
                    Langue(4) = "Deutsch"
                    Langue(5) = "Autralia"
                    Langue(6) = "Francés"
                    Langue(7) = "Japón"
                    Langue(8) = "Abrir"
                    Langue(9) = "Idioma"
                    Langue(10) = "Sobre"
                    Langue(11) = "Salir"

                    Langue(12) = "Cargando la página en curso ..."
                    Langue(13) = "Completo"

                    Langue(14) = "Sobre"
                    Langue(15) = "El motor de búsqueda de Microsoft (Bing), ofrece a diario y en función de su ubicación, una imagen diferente en su página web. Las imágenes están en alta resolución por qué no utilizarlas como fondo de pantalla ?"
                    Langue(16) = "Ver como fondo"
                    Langue(17) = "Cambiar al azar"
                    Langue(18) = "Temas"
                    Langue(19) = "Centro"
                    Langue(20) = "Pantalla completa"
                    Langue(21) = "Choice"
                    Langue(22) = "Mejor configuración"
                    Langue(23) = "Moda"
                    Langue(24) = "Polaroid"
                    Langue(25) = "Al azar"
                    Langue(26) = "Pila fotos"
                    Langue(27) = "sin"
                    Langue(28) = "Cómo se crea los primeros 9 imágenes ?"

                    Form3.EspagnolToolStripMenuItem.Checked = True

                Case "It"
                    ' Italienne
                    Langue(0) = "Avvio automatico con Windows"
                    Langue(1) = "Minimizzato"
                    Langue(2) = "Self Verifica"
                    Langue(3) = "Predefinito"
                    Langue(4) = "Deutsch"
                    Langue(5) = "Autralia"
                    Langue(6) = "Francese"
                    Langue(7) = "Giappone"
                    Langue(8) = "Aperto"
                    Langue(9) = "Lingua"
                    Langue(10) = "Circa"
                    Langue(11) = "Exit"

                    Langue(12) = "Il caricamento della pagina in corso ..."
                    Langue(13) = "Completato"

                    Langue(14) = "Circa"
                    Langue(15) = "Il motore di ricerca di Microsoft (Bing), offre ogni giorno e in base alla località, un quadro diverso sulla sua pagina web. Le immagini sono in alta risoluzione perché non usarli come carta da parati ?"
                    Langue(16) = "Vedi come sfondo"
                    Langue(17) = "Cambia casuale"
                    Langue(18) = "Temi"
                    Langue(19) = "Centro"
                    Langue(20) = "Full screen"
                    Langue(21) = "Scelta"
                    Langue(22) = "Best Configurazione"
                    Langue(23) = "Moda"
                    Langue(24) = "Polaroid"
                    Langue(25) = "Random"
                    Langue(26) = "Stack foto"
                    Langue(27) = "senza"
                    Langue(28) = "Si creano i primi 9 immagini ?"
                    Form3.ItalienToolStripMenuItem.Checked = True

                Case "De"
                    ' Allemande
                    Langue(0) = "Autostart mit Windows"
                    Langue(1) = "Minimierte"
                    Langue(2) = "Self Verification"
                    Langue(3) = "Vorgabe"
                    Langue(4) = "Deutsch"
                    Langue(5) = "Schweiz"
                    Langue(6) = "Französisch"
                    Langue(7) = "Japan"
                    Langue(8) = "Öffnen"
                    Langue(9) = "Sprache"
                    Langue(10) = "Über"
                    Langue(11) = "Exit"

                    Langue(12) = "Laden der Seite in progress ..."
                    Langue(13) = "Fertiggestellt"

                    Langue(14) = "Über"
                    Langue(15) = "Die Suchmaschine von Microsoft (Bing), bietet täglich und je nach Standort, ein anderes Bild auf seiner Web-Seite. Die Bilder werden in hohen Auflösungen nicht, warum sie als Hintergrundbild ?"
                    Langue(16) = "Ansicht als Hintergrund"
                    Langue(17) = "Ändern zufällige"
                    Langue(18) = "Themen"
                    Langue(19) = "Center"
                    Langue(20) = "Vollbild"
                    Langue(21) = "Choice"
                    Langue(22) = "Best-Konfiguration"
                    Langue(23) = "Mode"
                    Langue(24) = "Polaroid"
                    Langue(25) = "Random"
                    Langue(26) = "Stack Fotos"
                    Langue(27) = "ohne"
                    Langue(28) = "Erstellen Sie den ersten 9 Bilder ?"
                    Form3.AllemandToolStripMenuItem.Checked = True

                Case Else
                    ' Anglais par defaut
                    Choix_Langue = "En"
                    Langue(0) = "Automatic start with Windows"
                    Langue(1) = "Minized"
                    Langue(2) = "Auto Check"
                    Langue(3) = "Default"
                    Langue(4) = "Deutsch"
                    Langue(5) = "Autralia"
                    Langue(6) = "French"
                    Langue(7) = "Japan"
                    Langue(8) = "Open"
                    Langue(9) = "Language"
                    Langue(10) = "About"
                    Langue(11) = "Exit"

                    Langue(12) = "Loading the page in progress ..."
                    Langue(13) = "End"
                    Langue(14) = "About"
                    Langue(15) = "The search engine from Microsoft (Bing), offers daily and depending on your location, a different picture on his web page. The images are in high resolutions why not use them as wallpaper ?"
                    Langue(16) = "Display as wallpaper"
                    Langue(17) = "Random change"
                    Langue(18) = "Themes"
                    Langue(19) = "Center"
                    Langue(20) = "Full screen"
                    Langue(21) = "Choice"
                    Langue(22) = "Best configuration"
                    Langue(23) = "Mode"
                    Langue(24) = "Polaroid"
                    Langue(25) = "Random"
                    Langue(26) = "Stack photos"
                    Langue(27) = "Without"
                    Langue(28) = "Do you create the first 9 pictures ?"
                    Form3.EnglishToolStripMenuItem.Checked = True

            End Select
            'form 1
            Form1.chk_AutoStart.Text = Langue(0)
            Form1.chk_StartMin.Text = Langue(1)
            ' The close button is given the same text as the start-minimised check box, Langue(1).
            Form1.btn_Fermer.Text = Langue(1)
            Form1.chk_AutoCheck.Text = Langue(2)
            Form1.chk_wallpaper.Text = Langue(16)
            Form1.chk_random.Text = Langue(17)
            Form1.lbl_Wallpaper.Text = Langue(23)
            ' The item positions follow the case numbers of Choix_wallpaper in SetWallpaper:
            ' Polaroid at 1, stack at 2, centre at 3 and full screen at 4.
            Form1.cmb_wallpaper.Items.Item(0) = Langue(18)
            Form1.cmb_wallpaper.Items.Item(1) = Langue(24)
            Form1.cmb_wallpaper.Items.Item(2) = Langue(26)
            Form1.cmb_wallpaper.Items.Item(3) = Langue(19)
            Form1.cmb_wallpaper.Items.Item(4) = Langue(20)
            Form1.lbl_Choice.Text = Langue(21)

            'form 3
            Form3.OuvrirToolStripMenuItem.Text = Langue(8)
            Form3.LangueToolStripMenuItem.Text = Langue(9)
            Form3.AProposToolStripMenuItem.Text = Langue(10)
            Form3.QuitterToolStripMenuItem2.Text = Langue(11)

            Form1.CB_Bing.Items.Item(0) = Langue(3)
            Form1.CB_Bing.Items.Item(1) = Langue(4)
            Form1.CB_Bing.Items.Item(2) = Langue(5)
            Form1.CB_Bing.Items.Item(3) = Langue(6)
            Form1.CB_Bing.Items.Item(4) = Langue(7)

            ' Shows the "finished" text, replacing the "loading" text that Chargement_page_WEB
            ' puts in the same label.
            Form1.TSSL_Timer.Text = Langue(13) 'Fin

            Form1.btn_BestConf.Text = Langue(22) 'Best Conf
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "INI"
    ''' <summary>
    ''' Returns the value of key Variable in section Entete of the INI file fichier, or an empty
    ''' string when the key is absent or the call throws. For example, a missing key gives "", which
    ''' string_boolean then reads as True and string_integer as 0.
    ''' </summary>
    Public Function lireINI(ByVal fichier As String, ByVal Entete As String, ByVal Variable As String) As String
        Dim ret As Int32

        Dim retval As String
        ' Empty rather than Nothing: Declare passes its strings by reference, which Mono cannot
        ' marshal for Nothing.
        Dim Default_value As String = ""
        Try
            ' A 32768-character buffer is used. With an empty default, a missing key returns an
            ' empty string.
            Dim s As New StringBuilder(32768)
            ' The size passed matches the buffer's capacity, so the API cannot write past it. The
            ' count it returns in ret is not used.
            ret = GetPrivateProfileString(Entete, Variable, Default_value, s, 32768, fichier)
            retval = s.ToString()
            Return retval
        Catch EX As Exception
            Return Default_value
        End Try
    End Function
    ''' <summary>
    ''' Writes valeur to the key in the INI file. The API's result is not checked and exceptions are
    ''' ignored, so a failed write goes unnoticed.
    ''' </summary>
    Public Sub ecrireINI(ByVal fichier As String, ByVal entete As String, ByVal variable As String, ByVal valeur As String)
        Try
            WritePrivateProfileString(entete, variable, valeur, fichier)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the exact text "0" gives False; "1", "", " 0" and "false" all give True.
    ''' </summary>
    Public Function string_boolean(ByVal s As String) As Boolean
        Try
            If s = "0" Then Return False
            Return True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Val reads the leading number and its Double result is converted to Integer: "12abc" gives
    ''' 12, "" gives 0 and "2.5" rounds to 2. A value too large for Integer throws in that
    ''' conversion, and the function then returns 0.
    ''' </summary>
    Public Function string_integer(ByVal s As String) As Integer
        Try
            Return Val(s)
        Catch ex As Exception

        End Try
    End Function

#End Region

#Region "Reduire consommation Memoire"
    ''' <summary>
    ''' Trims the working set of this process. It is called after every wallpaper is applied.
    ''' </summary>
    Public Sub SetProcessWorkingSetSize()
        Try
            Dim Proc As System.Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
            SetProcessWorkingSetSize(Proc.Handle, -1, -1)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Chargement Page WEB Bing"
    ''' <summary>
    ''' Clears b_bing, shows the loading text and starts Form2's browser on the address in txt_Bing.
    ''' Navigate only starts the load and returns before the page has arrived.
    ''' </summary>
    Public Sub Chargement_page_WEB()
        Try
            b_bing = False
            Form1.TSSL_Timer.Text = Langue(12)
            Form2.WB_Bing.Navigate(Form1.txt_Bing.Text)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "CHARGEMENT CONFIGURATION"
    ''' <summary>
    ''' -1 means no image has been read yet in sequential order; Rand moves it on to 1 at its first
    ''' sequential call.
    ''' </summary>
    Public s_image_index As Integer = -1
    ''' <summary>
    ''' True makes Rand follow the saved shuffle; False makes it walk Img1 to ImgN in sorted order.
    ''' </summary>
    Public AutoAleatoire As Boolean = True
    ''' <summary>
    ''' While True, the next stack-mode render builds a new base layer first; SetWallpaper clears it
    ''' at that point.
    ''' </summary>
    Public start_pile As Boolean = True
    ''' <summary>
    ''' Forces the next first stack render to start from a fresh background instead of a saved
    ''' stack; it is cleared once used.
    ''' </summary>
    Public Reset_pile As Boolean = False

    ''' <summary>
    ''' Returns the next image path, or Nothing if an exception occurs. In shuffle mode t_rnd_index
    ''' is advanced before the read, so TAB00000 is skipped. With nb_images = 3 and the index at 0,
    ''' calls read TAB00001, TAB00002 and TAB00003, and the last one resets the index to 0. A path
    ''' whose file is gone triggers a full rescan, but that same path is still returned.
    ''' </summary>
    Public Function Rand() As String
        Try
            'Lecture Image suivante a afficher
            If nb_images > 0 Then
                If AutoAleatoire Then
                    t_rnd_index += 1
                    ' Format gives five digits, so index 42 reads "TAB00042", the same key form
                    ' that Ecrire_NEW_Aleatoire writes.
                    s_image_index = xFile_index.GetElementValue("xml/RND", "TAB" & Format(t_rnd_index, "00000"))
                    If t_rnd_index >= nb_images Then t_rnd_index = 0
                Else
                    ' s_image_index starts at -1, so the first sequential call reads index 1. It
                    ' wraps back to 1 once it has read nb_images.
                    If s_image_index < 0 Or s_image_index >= nb_images Then s_image_index = 0
                    s_image_index += 1
                End If
                ' Catalogue keys are not padded: index 7 reads "Img7".
                s_image = xFile_image.GetElementValue("xml/Chemin", "Img" & s_image_index)
                If IO.File.Exists(s_image) = False Then
                    ' The rescan rebuilds the shuffle and resets the saved read position to 0, so
                    ' shuffled order starts again from its first entry.
                    Sauvegarder_Configuration(Repertorie_Bing)
                End If

            End If
            Return s_image
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Makes sure the ZapWallPaper folder exists under the user's Pictures folder, then applies the
    ''' next image from Rand. It does nothing while the catalogue is empty.
    ''' </summary>
    Public Sub ZapBing()
        Try
            If nb_images > 0 Then
                'Modification Wallpaper
                Creation_repertoire(IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyPictures, "ZapWallPaper"))
                SetWallpaper(Rand)

            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "AFFICHER LE NOUVEAU WALLPAPER sur le bureau"

    ''' <summary>
    ''' Copies the chosen image into repfond_TMP as Bing.jpg and builds WallPaper.jpg from it
    ''' through the chain of steps for Choix_wallpaper. Only the stack branch on its first render
    ''' and the full-screen branch apply the result through SetWallpaper_temp here. A source file
    ''' that no longer exists triggers a rescan instead of a render.
    ''' </summary>
    Public Sub SetWallpaper(ByVal New_Image_Bing As String)
        Try
            Dim Image_Bing_Source As String
            Dim Image_Bing_Big As String
            Dim Image_Bing_Temp As String
            Dim Image_Bing_wallpaper As String
            Dim myRandom As System.Random

            ' The fixed working names are appended straight to repfond_TMP, so that path has to
            ' end with a separator.
            Image_Bing_Source = repfond_TMP & "Bing.jpg"
            Image_Bing_Big = repfond_TMP & "Bing-resize.jpg"
            Image_Bing_Temp = repfond_TMP & "Bing-temp.png"
            Image_Bing_wallpaper = repfond_TMP & "WallPaper.jpg"
            ' A new generator is created on every call, which is used for the random background
            ' and scrap picks below.
            myRandom = New System.Random()

            'Teste la presence de l'image Bing du jour
            If IO.File.Exists(New_Image_Bing) = True Then
                'Suppression des anciens fichiers temporaire
                If IO.File.Exists(Image_Bing_Source) = True Then IO.File.Delete(Image_Bing_Source)
                If IO.File.Exists(Image_Bing_Big) = True Then IO.File.Delete(Image_Bing_Big)
                If IO.File.Exists(Image_Bing_Temp) = True Then IO.File.Delete(Image_Bing_Temp)


                'Copie du fichier Fichier Bing dans le repertoir temp
                IO.File.Copy(New_Image_Bing, Image_Bing_Source)

                Select Case Choix_wallpaper
                    Case 3 'centre image
                        ' Centred mode: resize, apply the Border1 step, then composite the result
                        ' onto a background into WallPaper.jpg.
                        Redimentionner_Image_finale(Image_Bing_Source, Image_Bing_Big)
                        'Ajoue un cache transperant sur l'image
                        Border1_image(Image_Bing_Big, Image_Bing_Temp)
                        ' A positive index_Fond selects one fixed background; if that file is
                        ' missing the black mask is used instead.
                        If index_Fond > 0 Then
                            Fich_Fond_JPG = Fond(index_Fond)
                            If IO.File.Exists(Fich_Fond_JPG) Then
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, Fich_Fond_JPG)
                            Else
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, repfond_TMP & "MASK_noir.jpg")
                            End If
                        Else
                            If NB_Fond > 0 Then
                                ' Next(1, NB_Fond + 1) yields 1 to NB_Fond. When NB_Fond is 0,
                                ' Fich_Fond_JPG keeps its earlier value.
                                Fich_Fond_JPG = Fond(myRandom.Next(1, NB_Fond + 1))
                            End If
                            If IO.File.Exists(Fich_Fond_JPG) Then
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, Fich_Fond_JPG)
                            Else
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, repfond_TMP & "MASK_noir.jpg")
                            End If
                        End If

                    ' Stack mode adds each new image onto the existing WallPaper.jpg. image_sauve
                    ' names the saved copy of the stack: WallPaper_old.jpg by default, or the
                    ' background's file name in repfond_TMP when a background is chosen, so each
                    ' background keeps its own saved stack.
                    Case 2 'Pile image
                        Dim image_sauve As String = repfond_TMP & "WallPaper_old.jpg"
                        ' The base layer is built only once, until start_pile is set True again.
                        If start_pile = True Then
                            start_pile = False
                            If index_Fond > 0 Then
                                Fich_Fond_JPG = Fond(index_Fond)
                                ' Without a reset, a stack saved earlier for this background
                                ' replaces the plain background, so the stack carries on from
                                ' where it was left.
                                If Reset_pile = False Then
                                    image_sauve = repfond_TMP & IO.Path.GetFileName(Fich_Fond_JPG)
                                    If IO.File.Exists(image_sauve) Then
                                        Fich_Fond_JPG = image_sauve
                                    End If
                                Else
                                    Reset_pile = False
                                End If
                                Image_Fond_seule(Fich_Fond_JPG, Image_Bing_wallpaper)
                            Else
                                If Reset_pile = False Then
                                    If IO.File.Exists(image_sauve) Then
                                        Fich_Fond_JPG = image_sauve
                                        Image_Fond_seule(Fich_Fond_JPG, Image_Bing_wallpaper)
                                    Else
                                        ' Without a saved stack and without a background, a black
                                        ' mask sized desktopW by desktopH is made first and used
                                        ' as the base.
                                        Masque_Noir(desktopW, desktopH)
                                        Image_Fond_seule(repfond_TMP & "MASK_noir.jpg", Image_Bing_wallpaper)
                                    End If
                                Else
                                    Reset_pile = False
                                    Masque_Noir(desktopW, desktopH)
                                    Image_Fond_seule(repfond_TMP & "MASK_noir.jpg", Image_Bing_wallpaper)
                                End If
                            End If

                            Redimentionner_Image_Pile(Image_Bing_Source, Image_Bing_Big)
                            Pile_image(Image_Bing_Big, Image_Bing_Temp)
                            ' The same file is passed as base and as output, which is how layers
                            ' pile up in WallPaper.jpg from one call to the next.
                            Image_Fond_Photo_XY(Image_Bing_Temp, Image_Bing_wallpaper, Image_Bing_wallpaper)
                            SetWallpaper_temp()

                        Else

                            ' Later stack renders skip the base step. Both branches run the same
                            ' three steps and differ only in which name image_sauve gets.
                            If index_Fond > 0 Then
                                Fich_Fond_JPG = Fond(index_Fond)
                                image_sauve = repfond_TMP & IO.Path.GetFileName(Fich_Fond_JPG)
                                'sauvegarde la dernier image
                                Redimentionner_Image_Pile(Image_Bing_Source, Image_Bing_Big)
                                Pile_image(Image_Bing_Big, Image_Bing_Temp)
                                Image_Fond_Photo_XY(Image_Bing_Temp, Image_Bing_wallpaper, Image_Bing_wallpaper)
                            Else
                                Redimentionner_Image_Pile(Image_Bing_Source, Image_Bing_Big)
                                Pile_image(Image_Bing_Big, Image_Bing_Temp)
                                Image_Fond_Photo_XY(Image_Bing_Temp, Image_Bing_wallpaper, Image_Bing_wallpaper)
                            End If
                        End If

                        ' The finished stack is copied to image_sauve, where the next first render
                        ' can pick it up again. The old copy is deleted first because Copy does
                        ' not overwrite.
                        If IO.File.Exists(image_sauve) Then IO.File.Delete(image_sauve)
                        IO.File.Copy(Image_Bing_wallpaper, image_sauve)

                    Case 1 'Polaroid
                        Redimentionner_Image_finale(Image_Bing_Source, Image_Bing_Big)
                        ' Polaroid mode passes a fixed caption to Polaroid_image, then picks a
                        ' background exactly as centred mode does.
                        Polaroid_image(Image_Bing_Big, Image_Bing_Temp, "By ZapWallPaper")
                        If index_Fond > 0 Then
                            Fich_Fond_JPG = Fond(index_Fond)
                            If IO.File.Exists(Fich_Fond_JPG) Then
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, Fich_Fond_JPG)
                            Else
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, repfond_TMP & "MASK_noir.jpg")
                            End If
                        Else
                            If NB_Fond > 0 Then
                                Fich_Fond_JPG = Fond(myRandom.Next(1, NB_Fond + 1))
                            End If
                            If IO.File.Exists(Fich_Fond_JPG) Then
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, Fich_Fond_JPG)
                            Else
                                Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, repfond_TMP & "MASK_noir.jpg")
                            End If
                        End If

                    Case 4 'plein ecran
                        ' Writes a screen-covering copy of the source to the WallPaper.jpg path.
                        InitializePictureBox(Image_Bing_Source, Image_Bing_wallpaper)
                        ' No step is queued for exec_prog to apply, so queue mode applies it here.
                        If Not b_change_fond_ecran_update Then SetWallpaper_temp()
                    Case 0 'wallpaper standard
                        ' NB_Scrap above 0 uses a scrap layout, and index_Scrap of 0 picks one at
                        ' random from 1 to NB_Scrap.
                        If NB_Scrap > 0 Then
                            If index_Scrap = 0 Then
                                Wallpaper_Scrap(Image_Bing_Source, Image_Bing_wallpaper, myRandom.Next(1, NB_Scrap + 1))
                            Else
                                Wallpaper_Scrap(Image_Bing_Source, Image_Bing_wallpaper, index_Scrap)
                            End If
                        Else
                            ' Without scrap layouts: resize, apply the Border2 step and composite
                            ' onto the black mask.
                            Redimentionner_Image_finale(Image_Bing_Source, Image_Bing_Big)
                            Border2_image(Image_Bing_Big, Image_Bing_Temp)
                            Image_Fond_Photo(Image_Bing_Temp, Image_Bing_wallpaper, repfond_TMP & "MASK_noir.jpg")
                        End If
                End Select

            Else

                ' The image is no longer on disk, so the catalogue and the shuffle are rebuilt
                ' from Repertorie_Bing.
                Sauvegarder_Configuration(Repertorie_Bing)

            End If


        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "AFFICHER LE NOUVEAU WALLPAPER sur le bureau photo"

    ''' <summary>
    ''' Sets the tray icon to orange while it works, then to green or blue once the wallpaper is
    ''' set. It writes WallpaperStyle "1" and TileWallpaper "0" under the user's Desktop key and
    ''' converts WallPaper.jpg to WallPaper.bmp. The BMP path is what SystemParametersInfo receives.
    ''' </summary>
    Public Sub SetWallpaper_temp()
        Try
            Form3.ntInc.Icon = My.Resources.ZapBing_Orange
            Dim Image_Bing_wallpaper As String
            Image_Bing_wallpaper = repfond_TMP & "WallPaper.jpg"


            'Affiche le Wallpaper
            Dim Regkey As RegistryKey

            ' OpenSubKey returns Nothing when the key cannot be opened, and the next line then
            ' throws; the Catch skips the rest, so the wallpaper is not changed.
            Regkey = Registry.CurrentUser.OpenSubKey("Control Panel\\Desktop", True)
            Regkey.SetValue("WallpaperStyle", "1")
            Regkey.SetValue("TileWallpaper", "0")
            Regkey.Close()


            Dim img As Image
            img = Image.FromFile(Image_Bing_wallpaper)
            img.Save(repfond_TMP & "WallPaper.bmp", Imaging.ImageFormat.Bmp)


            ' Image.FromFile keeps WallPaper.jpg locked until Dispose, and disposing releases that
            ' lock so the next composition can write the file again.
            img.Dispose()
            SystemParametersInfo(20, 0, repfond_TMP & "WallPaper.bmp", 3)

            If Random Then
                Form3.ntInc.Icon = My.Resources.ZapBing_Vert
            Else
                Form3.ntInc.Icon = My.Resources.ZapBing_Bleu
            End If

            SetProcessWorkingSetSize()
        Catch ex As Exception
        End Try

        ' Runs whether or not the Try body failed, so the trim also happens after an error.
        SetProcessWorkingSetSize()
    End Sub

#End Region

#Region "AFFICHER WALLPAPER PLEIN ECRAN"
    ''' <summary>
    ''' Scales the source so that it covers the primary screen while keeping its proportions, then
    ''' saves the result to FichierDestination in BMP format whatever that file's name says. The
    ''' scaled picture is also shown in Form6.PictureBox2. Both images are disposed at the end,
    ''' which releases the lock on the source file that SetWallpaper deletes at its next call.
    ''' </summary>
    Private Sub InitializePictureBox(ByVal FichierSource As String, ByVal FichierDestination As String)
        Try
            Form6.PictureBox1.Visible = False
            ' The source dimensions are read from the image itself: a hidden AutoSize PictureBox
            ' does not take the image's pixel size on every host (Mono's stays as designed).
            Form6.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            Form6.PictureBox1.Image = Image.FromFile(FichierSource)
            'largeur et hauteur des images Imagesource
            Dim imagesourcelargeur As Integer = Form6.PictureBox1.Image.Width
            Dim imagesourcehauteur As Integer = Form6.PictureBox1.Image.Height
            'largeur et hauteur des images finales
            Dim imagefinalelargeur As Integer
            Dim imagefinalehauteur As Integer
            'ratio de l'écran et de l'image
            Dim ratioecran As Double
            ratioecran = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
            Dim ratioimage As Double
            ratioimage = imagesourcelargeur / imagesourcehauteur

            ' An image wider in proportion than the screen takes the screen's height and overflows
            ' in width; otherwise it takes the screen's width and overflows in height.
            If ratioimage > ratioecran Then
                imagefinalehauteur = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
                ' The division yields a Double that is rounded when stored: on a 1920x1080 screen
                ' a 1366x768 image gets 1080 * 1366 / 768 = 1920.94, stored as 1921. A 1000x1000
                ' image takes the other branch and becomes 1920x1920.
                imagefinalelargeur = imagefinalehauteur * imagesourcelargeur / imagesourcehauteur
            Else
                imagefinalelargeur = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
                imagefinalehauteur = imagefinalelargeur * imagesourcehauteur / imagesourcelargeur
            End If
            ' The whole scaled image is drawn at (0, 0); nothing is cropped away.
            Dim sourceImage As Bitmap = New Bitmap(Form6.PictureBox1.Image)
            Dim cropImage As Bitmap = New Bitmap(imagefinalelargeur, imagefinalehauteur)
            Dim g As Graphics = Graphics.FromImage(cropImage)
            g.DrawImage(sourceImage, 0, 0, imagefinalelargeur, imagefinalehauteur)
            g.Dispose()
            Form6.PictureBox2.Left = 5
            Form6.PictureBox2.Top = 5
            Form6.PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
            Form6.PictureBox2.Width = imagefinalelargeur
            Form6.PictureBox2.Height = imagefinalehauteur
            Form6.PictureBox2.Image = cropImage
            Form6.PictureBox2.Image.Save(FichierDestination, Imaging.ImageFormat.Bmp)
            sourceImage.Dispose()
            cropImage = Nothing
            ' Releases the image loaded from FichierSource. PictureBox2's image is cropImage, so
            ' disposing it frees that bitmap as well.
            Form6.PictureBox1.Image.Dispose()
            Form6.PictureBox2.Image.Dispose()
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Creer Répertoire"
    ''' <summary>
    ''' Does nothing if the folder already exists; CreateDirectory also creates any missing parent
    ''' folders, and failures are ignored.
    ''' </summary>
    Public Sub Creation_repertoire(ByVal path As String)
        Try
            If IO.Directory.Exists(path) = True Then Exit Sub
            IO.Directory.CreateDirectory(path)
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "CHARGEMENR IMAGES BING"

    ''' <summary>
    ''' Opens both files and loads nb_images from the catalogue's "nb" attribute and t_rnd_index
    ''' from the saved Index. Both values are converted from the XML text to Integer. It has to run
    ''' after both files are written, which Sauvegarder_Configuration does in that order.
    ''' </summary>
    Public Sub Charger_Configuration()
        Try
            'Chargement du fichier XML Image
            xFile_image.OpenFile(Fich_Config)
            'Lecture du nombre totatl d'images
            nb_images = xFile_image.GetAttribute("xml/Chemin", "nb")

            'Chargement du fichier XML RANDOM
            xFile_index.OpenFile(Fich_Config_XML)
            'Lecture index
            t_rnd_index = xFile_index.GetElementValue("xml/IMG", "Index")

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds everything from the images under ipath: a recursive scan, a sort, a new catalogue,
    ''' a new shuffle, then a reload, and the tray tooltip shows the new count. An empty folder
    ''' gives nb_images = 0, a shuffle holding only TAB00000, and an empty catalogue.
    ''' </summary>
    Public Sub Sauvegarder_Configuration(ByVal ipath As String)
        Try
            Dim NewXML As New XMLFile

            Dim s As String
            Dim i As Integer

            ' Subfolders are included; one that cannot be read makes GetFiles throw, and the Catch
            ' then reloads the saved files instead.
            Dim SO As IO.SearchOption = IO.SearchOption.AllDirectories
            Dim x As Integer = 0

            '-----------------------------------------------------------------------------------------------------------------------------------------------

            Application.DoEvents()
            'Creation du fichier XML Image
            NewXML.CreateRoot("xml")
            NewXML.CreateAttribute("xml", "fr", "ZapWallPaper")
            ' noeud principale
            NewXML.CreateElement("xml", "config")
            NewXML.CreateElement("xml", "Chemin")

            'Search et compte le nombre d'images
            nb_images = 0
            For Each s In IO.Directory.GetFiles(ipath, "*", SO)
                ' The match is case-sensitive, which is why ftype lists each extension in both
                ' upper and lower case. Part 0 of the split is the empty text before the first dot,
                ' so a file without an extension, or with part of one, matches nothing.
                If Array.IndexOf(Split(ftype, "."), Mid(IO.Path.GetExtension(s), 2)) > 0 Then
                    nb_images += 1
                    ' The array grows by one slot per match while slot 0 stays unused, so the
                    ' index of each path matches its Img number.
                    ReDim Preserve fichier(nb_images)
                    fichier(nb_images) = s

                    'Pause toutes les 500 boucles
                    x += 1
                    ' DoEvents runs once every 501 matches to keep the interface responsive during
                    ' a long scan.
                    If x > 500 Then
                        x = 0
                        Application.DoEvents()
                    End If
                End If

            Next

            'Trie le nouvelle tableau 
            TrierRapide_TEXTE(1, nb_images, fichier)
            Application.DoEvents()

            'enregiste des fichiers images
            NewXML.CreateAttribute("xml/Chemin", "nb", nb_images)
            For i = 1 To nb_images
                NewXML.CreateElement("xml/Chemin", "Img" & i, fichier(i))
            Next

            NewXML.SaveFile(Fich_Config)
            NewXML.CloseFile()

            Application.DoEvents()

            ' Every rescan makes a new shuffle, and that call resets t_rnd_index to 0, the value
            ' Ecrire_NEW_Aleatoire then saves.
            Generer_tableau_Aleatoire(nb_images)
            Application.DoEvents()

            Ecrire_NEW_Aleatoire()


            'Recharger configuration
            Charger_Configuration()
            Form3.ntInc.Text = "ZapBing [" & nb_images & "]"

        Catch ex As Exception
            ' A rescan that fails leaves the saved catalogue in force, its count included.
            Charger_Configuration()
        End Try

    End Sub

#End Region

#Region "Creation nouveau Fichier Random"
    ''' <summary>
    ''' Saves the current t_rnd_index and each entry of t_rnd from 0 to t_max, using t_max and t_rnd
    ''' as Generer_tableau_Aleatoire left them.
    ''' </summary>
    Public Sub Ecrire_NEW_Aleatoire()
        Try
            Dim i As Integer
            Dim x As Integer

            '-----------------------------------------------------------------------------------------------------------------------------------------------
            'CrÉation Fichier Random fichier XML
            Dim NewXML As New XMLFile
            NewXML.CreateRoot("xml")
            NewXML.CreateAttribute("xml", "fr", "ZapWallPaper")
            ' noeud principale
            NewXML.CreateElement("xml", "Info", "Random Index")
            NewXML.CreateElement("xml", "IMG")
            NewXML.CreateElement("xml/IMG", "Index", t_rnd_index)
            NewXML.CreateElement("xml", "RND")
            ' Entry 0, which always holds 0, is saved as well, so the file has t_max + 1 TAB
            ' elements.
            For i = 0 To t_max
                'Pause toutes les 500 boucles
                x += 1
                If x > 500 Then
                    x = 0
                    Application.DoEvents()
                End If
                ' Index 42 is written as "TAB00042"; beyond 99999 Format produces more digits,
                ' which still matches the key that Rand builds with the same format.
                NewXML.CreateElement("xml/RND", "TAB" & Format(i, "00000"), t_rnd(i))
            Next


            NewXML.SaveFile(Fich_Config_XML)
            NewXML.CloseFile()
            NewXML = Nothing

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Recherche nouvelle image Bing"
    ''' <summary>
    ''' Looks for Image_Bing among the catalogued paths and rescans the folder when it is not found.
    ''' The comparison is exact text, so the same file under a different letter case or path form
    ''' counts as absent. The loop always reads every entry.
    ''' </summary>
    Public Sub Ajouter_NEW_Image_Bing()
        Try
            Dim Present As Boolean = False
            Dim i As Integer
            Dim Image As String

            For i = 1 To nb_images
                Image = xFile_image.GetElementValue("xml/Chemin", "Img" & i)
                If Image = Image_Bing Then Present = True

            Next

            If Present = False Then
                Sauvegarder_Configuration(Repertorie_Bing)
            End If
        Catch ex As Exception
        End Try

    End Sub
#End Region


#Region "Random"
    ''' <summary>
    ''' Builds a shuffled order of the catalogue numbers 1 to nb in t_rnd(1..nb), the positions that
    ''' Rand reads; t_rnd(0) stays 0. Each pass draws one value from the rest of the pool, shifts the
    ''' rest left to close the gap, then shrinks the pool by one so no value is drawn twice. For
    ''' example, nb = 3 gives 0 followed by a mix of 1, 2 and 3.
    ''' </summary>
    Private Sub Generer_tableau_Aleatoire(ByVal nb As Integer)
        Try
            Dim i, j, k, t_max_temp As Integer
            Dim Rand_temp As New System.Random()
            Dim Tableau_temp() As Integer

            ' Sets t_max here so that Ecrire_NEW_Aleatoire writes exactly this many shuffled
            ' entries.
            t_max = nb


            ' The draw pool starts as 0, 1, ..., t_max; slot 0 of both arrays keeps 0.
            ReDim Tableau_temp(t_max)
            ReDim t_rnd(t_max)

            'Remplis le tableau
            For i = 0 To t_max
                Tableau_temp(i) = i
            Next

            'nb index max
            t_max_temp = t_max

            ' A trace with nb = 3: the pool is [0,1,2,3]; j = 2 gives t_rnd(1) = 2 and the pool
            ' becomes [0,1,3]; j = 1 gives t_rnd(2) = 1 and leaves [0,3]; j = 1 gives t_rnd(3) =
            ' 3. The result is [0,2,1,3].
            For i = 1 To t_max
                ' Random.Next excludes its upper bound, so j runs from 1 to t_max_temp: slot 0,
                ' holding 0, is never drawn.
                j = Rand_temp.Next(1, t_max_temp + 1)
                t_rnd(i) = Tableau_temp(j)
                For k = j To t_max_temp - 1
                    Tableau_temp(k) = Tableau_temp(k + 1)
                Next
                t_max_temp = t_max_temp - 1
                ' When the pool is used up t_max_temp reaches 0, leaving only slot 0.
                ReDim Preserve Tableau_temp(t_max_temp)
            Next
            'Index ordonée des Img Rand
            t_rnd_index = 0

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "trier FICHIERS"
    ''' <summary>
    ''' Sorts Tableau from Debut to fin in place with a middle-element pivot and recursion on both
    ''' parts. The array is a reference type, so ByVal still lets the caller's array be sorted. A
    ''' range with fin not above Debut, such as an empty catalogue's 1 to 0, is left as it is.
    ''' </summary>
    Public Sub TrierRapide_TEXTE(ByVal Debut As Integer, ByVal fin As Integer, ByVal Tableau() As String)
        Try
            Dim i As Integer
            Dim j As Integer
            Dim temp As String
            Dim pivot As String

            If fin > Debut Then
                i = Debut
                j = fin
                ' Integer division picks the middle slot: a range of 1 to 6 uses Tableau(3) as the
                ' pivot.
                pivot = Tableau(((Debut + fin) \ 2))
                While i <= j
                    'Cherche un élément à droite de la croix qui doit être à gauche.
                    While pivot > (Tableau(i)) : i += 1 : End While
                    'Cherche un element à gauche de la croix qui doit être à droite.
                    While pivot < (Tableau(j)) : j -= 1 : End While
                    'échanger les elements et continuer
                    If i <= j Then
                        temp = Tableau(i)
                        Tableau(i) = Tableau(j)
                        Tableau(j) = temp
                        i += 1
                        j -= 1
                    End If
                End While
                'le pivot change, retrier.
                If Debut < j Then TrierRapide_TEXTE(Debut, j, Tableau)
                If i < fin Then TrierRapide_TEXTE(i, fin, Tableau)
            End If
        Catch ex As Exception

        End Try


    End Sub

#End Region


End Module
