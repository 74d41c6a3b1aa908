Imports System.IO
Imports System.Windows.Forms
Imports System.Data
Imports System.Xml
Imports System.Text
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports Xceed.Compression
Imports DevExpress.XtraEditors

Module DiversTurboUpdate


    ''' <summary>
    ''' Shared update form. Main creates it before calling ShowDialog. Installation_Mise_A_Jour
    ''' reports progress through its BgwReception worker, so the form must exist before any
    ''' installation runs.
    ''' </summary>
    Public FormMiseAjour As FrmMiseAJour

    ''' <summary>
    ''' Full path of bpeuro.ini in the startup folder. Main assigns it before reading the server
    ''' address from it.
    ''' </summary>
    Public IniFile As String

    Public Interruption_Utilisateur As Boolean = False
    Public MiseAjourOK As Boolean = True
    Public FlagMiseAjour As Boolean = False
    ''' <summary>
    ''' Base address for downloads. File names are concatenated straight onto it, so it has to end
    ''' with a slash.
    ''' </summary>
    Public ServeurWeb As String
    Public ServeurWebTelechargement As String
    ''' <summary>
    ''' Set by Installation_Mise_A_Jour only after the embedded self-update program has been written
    ''' to disk.
    ''' </summary>
    Public FlagMAJonQuit As Boolean = False

    ''' <summary>
    ''' Serial number copied from the XML configuration in Main, after that configuration has been
    ''' deserialized.
    ''' </summary>
    Public Numero_Serie As String
    ' Mise à jour de la suite entreprise
    Public Const ProcessGE As String = "Suite Entreprise"

    'TIMERCONNEXION
    Public Mode As String = ""
    Public byteRecuperes As Double = 0
    Public byteTotal As Double = 0
    ''' <summary>
    ''' Set by the /TELECH_DONNEES argument, which also switches the run to silent mode.
    ''' </summary>
    Public blTelech_donnees As Boolean = False
    ''' <summary>
    ''' Set by the /INSTALL_DONNEES argument. Main then skips the welcome dialog and runs the update
    ''' form invisibly.
    ''' </summary>
    Public blInstall_donnees As Boolean = False

    ''' <summary>
    ''' Module-level handle on the single display-state object. It is passed as user state with each
    ''' progress report, so the form always reads this same instance.
    ''' </summary>
    Public clsDonneesUtilisateurAAfficherFrmMiseAJour As clsDonneesAAfficherFrmMiseAJour = clsDonneesAAfficherFrmMiseAJour.getInstance

    ' Durée d'affichage avant que la progressbar 2 ne commence à bouger.
    Public Const CST_TEMPS_FILE_ATTENTE_DEFAUT As Long = 10000

    ''' <summary>
    ''' Version folder name inserted into the cache path StartupPath\TurboUpdate\&lt;version&gt;\ by
    ''' the download, cache-test and install routines. All of them rely on it being set first.
    ''' </summary>
    Public gVersion_Globale As String = ""

    ''' <summary>
    ''' Files installed in list order by Installation_Mise_A_Jour. Each entry's Mode_MAJ decides how
    ''' the file is put in place.
    ''' </summary>
    Public gListe_Fichier_A_Installer As List(Of Cls_Fichier_A_Mettre_A_Jour)

    ''' <summary>
    ''' Configuration singleton. Main calls Deserialize on it before reading NUM_SERIE.
    ''' </summary>
    Public GConfigXMLSe As CONFIG_SE = CONFIG_SE.getInstance

    Public GDefautLookAndFeel As DevExpress.LookAndFeel.DefaultLookAndFeel

    ''' <summary>
    ''' Heartbeat timer, started only in silent mode with a five-minute interval.
    ''' </summary>
    Private WithEvents TimerConnexion As New Timer

    ''' <summary>
    ''' On each tick, writes the current time into TurboUpdate.ini so that a later silent launch can
    ''' tell an instance was active recently. Every error is swallowed, so a failed write never
    ''' stops the timer.
    ''' </summary>
    Private Sub TimerConnexion_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerConnexion.Tick
        Try
            Dim FichierIni As String = Path.Combine(Application.StartupPath, "TurboUpdate.ini")

            ' When the file is missing, no attribute check is needed; the write below creates it.
            If File.Exists(FichierIni) Then
                ' ATTENTION : Sous windows2000 -> c'est format à part de file attribute pour un fichier IOAttributes.Hidden or IOAttributes.Archive
                '                                par contre sous windows xp c'est IOAttributes.ReadOnly or IOAttributes.Archive
                '                             -> l'appel à la function GetAttributes provoque une erreur (File Attribute Invalid)
                If (File.GetAttributes(FichierIni) = (IO.FileAttributes.ReadOnly Or IO.FileAttributes.Archive)) Or _
                                                            File.GetAttributes(FichierIni) = IO.FileAttributes.ReadOnly Then
                    ' Clearing read-only lets the INI write succeed. Only the two exact attribute
                    ' sets tested above are reset; any other combination is left as it is.
                    File.SetAttributes(FichierIni, IO.FileAttributes.Archive)
                End If

            End If

            ' Now is written in its culture-dependent string form. Main reads it back with IsDate
            ' and Date.Parse, which use the same culture.
            EcrireFichierINI(FichierIni, _
                                        "TURBOUPDATE", "DateHeureDernUtilisation", Now)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Downloads one archive from the server into the version cache folder and unpacks it there.
    ''' Returns True only if the download and the extraction both succeed; any failure is logged and
    ''' gives False.
    ''' </summary>
    Public Function Get_Fichier_A_Jour(ByVal ServeurWeb As String, ByVal Filename As String) As Boolean
        Dim Repertoire As String

        Try
            Repertoire = Application.StartupPath & "\TurboUpdate\" & gVersion_Globale & "\"

            ' ".zip" is always appended, so "a.dll" is fetched as "a.dll.zip", and any successful
            ' download therefore goes through the decompression branch.
            Filename = Filename & ".zip"

            Dim DownloadsuccessOnZip As Boolean = Internet.DownloadUrl(String.Concat(ServeurWeb, Filename), String.Concat(Repertoire, Filename))

            ' Il faut extraire le fichier zip
            If UCase(System.IO.Path.GetExtension(Filename)) = ".ZIP" And DownloadsuccessOnZip = True Then
                Dim ZF As New ZipClass(String.Concat(Repertoire, Filename), "", Nothing, Nothing)
                ' The result is the extraction's own result, so a damaged archive reports failure
                ' even though the download worked.
                Get_Fichier_A_Jour = ZF.ZipDecompresserFichier(Repertoire)
                Exit Function
            ElseIf DownloadsuccessOnZip = True Then
                Get_Fichier_A_Jour = True
                Exit Function
            Else
                ' La récupération du fichier ZIP n'a pas aboutie
                Ecrit_Log("La récupération du fichier " & Filename & "n'a pas aboutie")
                Get_Fichier_A_Jour = False
            End If

        Catch ex As Exception
            ' Exceptions from the download or the archive are logged by message only, then
            ' reported as False.
            Ecrit_Log(ex.Message)
            Get_Fichier_A_Jour = False
        End Try
    End Function

    ''' <summary>
    ''' Tells whether the copy already in the version cache is current enough to skip downloading
    ''' it. A versioned file must carry exactly the server's version; an unversioned one must have
    ''' been written on or after the server's calendar day.
    ''' </summary>
    Public Function TestDejaEnCache(ByVal Fichier As String, ByVal Version As String, ByVal DateModification As Date) As Boolean
        ' Cette fonction permet de tester si le fichier de mise à jour est déjà en cache
        Dim Repertoire As String = Application.StartupPath & "\TurboUpdate\" & gVersion_Globale & "\"

        TestDejaEnCache = False

        If System.IO.File.Exists(Repertoire & Fichier) Then
            ' Une Version existe déjà en cache
            Dim Cache As FileVersionInfo
            Cache = FileVersionInfo.GetVersionInfo(Repertoire & Fichier)
            ' An empty ProductVersion means the file has no version resource. Example: a cached
            ' file written on the 5th against a server date of the 5th at 18:00 compares equal by
            ' day, so it counts as cached.
            If Cache.ProductVersion = "" Then
                ' Le fichier existe mais il n'est pas versionné : comparaison des dates
                If System.IO.File.GetLastWriteTime(Repertoire & Fichier).Date >= _
                                    DateModification.Date Then
                    ' La version en cache est plus récente donc pas de nécessité de la télécharger
                    TestDejaEnCache = True
                Else
                    TestDejaEnCache = False
                End If
            Else
                ' Le fichier est versionné
                If Cache.ProductVersion = Version Then
                    TestDejaEnCache = True
                Else
                    TestDejaEnCache = False
                End If
            End If

        Else
            TestDejaEnCache = False
        End If
    End Function

    ''' <summary>
    ''' Decides whether the installed file is older than the server entry. A missing file always
    ''' needs installing; versioned files compare by version, unversioned ones by their full
    ''' last-write date and time.
    ''' </summary>
    Public Function ControleMAJ(ByVal Fichier As String, _
                                ByVal Version As String, _
                                ByVal DateModification As Date) As Boolean
        ' Cette fonction teste si une mise à jour est nécessaire
        ' Soit sur la version
        ' Soit sur la date de modification

        ' On test si le fichier existe avant vérification donc 
        ' S'il n'éxiste pas et que c'est réellement un fichier de l'application (surement ajouté par le service éditique)
        ' On doit le créer
        If System.IO.File.Exists(Application.StartupPath & "\" & Fichier) = False Then
            ' Ceci est un fichier propre à l'application
            Return True
        End If

        Dim Fichier_Local As FileVersionInfo
        ' Fichier is relative to the startup folder, exactly as in the existence test above.
        Fichier_Local = FileVersionInfo.GetVersionInfo(String.Concat(Application.StartupPath, "\", Fichier))

        If Fichier_Local.ProductVersion = "" Then
            ' Le fichier n'est pas versionné
            Dim DateModificationLocal As Date
            DateModificationLocal = System.IO.File.GetLastWriteTime(String.Concat(Application.StartupPath, "\", Fichier))
            ' Compares the full date and time, unlike the day-only test in TestDejaEnCache: a
            ' local file from 09:00 against a server time of 10:00 the same day is updated.
            If DateModificationLocal < DateModification Then
                ControleMAJ = True
            Else
                ControleMAJ = False
            End If
        Else
            ' Le fichier est versionné : comparaison en nombres (9.x < 10.x), en texte si une version ne se lit pas ainsi
            Dim VersionLocale As System.Version = Nothing, VersionServeur As System.Version = Nothing
            ' When both strings parse, the comparison is numeric: "9.5" against "10.0" gives True.
            If System.Version.TryParse(Fichier_Local.ProductVersion, VersionLocale) AndAlso System.Version.TryParse(Version, VersionServeur) Then
                ControleMAJ = VersionLocale < VersionServeur
            ElseIf Fichier_Local.ProductVersion < Version Then
                ControleMAJ = True
            Else
                ControleMAJ = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Installs each listed file according to its mode, reporting progress before each one. The
    ''' first exception stops the loop, is logged, leaves the remaining files untouched and makes
    ''' the result False.
    ''' </summary>
    Public Function Installation_Mise_A_Jour() As Boolean
        Dim Repertoire As String
        Dim binstallok As Boolean = True
        Dim Fich_Destination As String
        Dim ModeMAJ As String
        Dim AppExe As String

        ' Cache folder holding the downloaded files and the .old backups.
        Repertoire = Application.StartupPath & "\TurboUpdate\" & gVersion_Globale & "\"

        ' Install target: the application's startup folder.
        Fich_Destination = Application.StartupPath & "\"

        Try
            Dim Fichier_A_Installer As Cls_Fichier_A_Mettre_A_Jour

            For Each Fichier_A_Installer In gListe_Fichier_A_Installer
                ' Sends the shared display-state object as user state with a percentage of -1. The
                ' form's progress handler decides how to show it.
                FormMiseAjour.BgwReception.ReportProgress(-1, clsDonneesUtilisateurAAfficherFrmMiseAJour)

                ' Pumps pending window messages so the interface keeps responding while files are
                ' moved.
                Application.DoEvents()

                ModeMAJ = Fichier_A_Installer.Mode_MAJ

                ' le dir du fichier temporaire "fichier.ext.maj"
                AppExe = Fichier_A_Installer.Nom_Fichier

                Select Case ModeMAJ
                    Case "Fichier" ' Cas normal

                        ' Fichier mode expects the new content to sit beside the target as
                        ' name.maj. The target is made deletable and removed, then the .maj file
                        ' is renamed over it. A missing .maj file throws and ends the
                        ' installation.
                        If File.Exists(AppExe) Then
                            File.SetAttributes(AppExe, FileAttributes.Archive)
                            File.Delete(AppExe)
                        End If

                        File.Move(AppExe & ".maj", AppExe)

                    Case "Gamme_Entreprise" ' Cas de la mise à jour de la suite entreprise

                        'On teste si le composant est bien fermé : si ce n'est pas le cas on informe l'utilsateur de le fermer 
                        While DetectionProcess(ProcessGE)
                            XtraMessageBox.Show("La Suite Entreprise est en cours d'utilisation. Veuillez fermer le programme avant de cliquer sur 'OK'", "TurboUpdate v2")
                        End While

                        ' Replace-with-backup pattern: discard the previous .old backup, move the
                        ' installed file into the cache as .old, then move the new file from the
                        ' cache into the startup folder.
                        If File.Exists(Repertoire & AppExe & ".old") Then
                            File.SetAttributes(Repertoire & AppExe & ".old", FileAttributes.Archive)
                            File.Delete(Repertoire & AppExe & ".old")
                        End If

                        If File.Exists(Fich_Destination & AppExe) Then
                            File.Move(Fich_Destination & AppExe, Repertoire & AppExe & ".old")
                        End If

                        File.Move(Repertoire & AppExe, Fich_Destination & AppExe)

                    Case "Module_MiseAjour2" ' Cas de la mise à jour du module de mise à jour
                        ' Writes the embedded updater program to disk. A False result aborts the
                        ' whole installation through the exception below.
                        If ExtractionMAJTurboUpdate() = True Then
                            FlagMAJonQuit = True
                        Else
                            Throw New Exception("Probleme lors de l'extraction du module d'auto mise à jour")
                        End If

                    Case "Regsvr"
                        If File.Exists(Repertoire & AppExe & ".old") Then
                            File.SetAttributes(Repertoire & AppExe & ".old", FileAttributes.Archive)
                            File.Delete(Repertoire & AppExe & ".old")
                        End If

                        If File.Exists(Fich_Destination & AppExe) Then
                            File.Move(Fich_Destination & AppExe, Repertoire & AppExe & ".old")
                        End If

                        File.Move(Repertoire & AppExe, Fich_Destination & AppExe)

                        'Enregistrement de la DLL distante
                        Try
                            ' Registers the DLL silently. Shell does not wait for it to finish,
                            ' and a launch failure is ignored, so installation continues either
                            ' way.
                            Shell("regsvr32 /s """ & Fich_Destination & AppExe & """")
                        Catch ex As Exception
                        End Try


                    Case "Shell"

                        If File.Exists(Repertoire & AppExe & ".old") Then
                            File.SetAttributes(Repertoire & AppExe & ".old", FileAttributes.Archive)
                            File.Delete(Repertoire & AppExe & ".old")
                        End If

                        If File.Exists(Fich_Destination & AppExe) Then
                            File.Move(Fich_Destination & AppExe, Repertoire & AppExe & ".old")
                        End If

                        ' After the move, the new file is launched minimised without focus; the
                        ' loop does not wait for it.
                        File.Move(Repertoire & AppExe, Fich_Destination & AppExe)

                        'On lance l'effet Shell sur la MAJ
                        Shell(Fich_Destination & AppExe, AppWinStyle.MinimizedNoFocus)

                    ' Any other mode, an empty one included, just replaces the file and keeps the
                    ' previous one as .old.
                    Case Else
                        If File.Exists(Repertoire & AppExe & ".old") Then
                            File.SetAttributes(Repertoire & AppExe & ".old", FileAttributes.Archive)
                            File.Delete(Repertoire & AppExe & ".old")
                        End If

                        If File.Exists(Fich_Destination & AppExe) Then
                            File.Move(Fich_Destination & AppExe, Repertoire & AppExe & ".old")
                        End If

                        File.Move(Repertoire & AppExe, Fich_Destination & AppExe)

                End Select
            Next

            ' Reached only if every file was installed without an exception.
            Installation_Mise_A_Jour = True
        Catch ex As Exception
            Ecrit_Log(ex.Message)
            Installation_Mise_A_Jour = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the mode from the first argument, loads settings, refuses a second instance, then runs
    ''' the welcome and update dialogs or the hidden silent form. The process guard is disposed in
    ''' the Finally block.
    ''' </summary>
    <STAThread()> Public Sub Main(ByVal CmdArgs() As String)

        ' Named process guard. Its IsRunning value tells whether another instance already holds
        ' it.
        Dim gProc As New ClsGestionProcessus("{TurboUpdate - Northwind}")

        Dim globalSkin As New FormSkin
        globalSkin.Dispose()


        'Permet de vérifier la licence de la SG et de charger le logo adéquat
        Logo.gestionLogo()

        Try
            Dim ModeUtilisation As String = "NORMAL"

            ' Only the first argument is examined; an unrecognised one leaves the mode at NORMAL.
            If CmdArgs.Length = 0 Then
                ModeUtilisation = "NORMAL"
            ElseIf CmdArgs(0) = "/TELECH_DONNEES" Then
                blTelech_donnees = True
                ModeUtilisation = "SILENT"
            ElseIf CmdArgs(0) = "/INSTALL_DONNEES" Then
                ModeUtilisation = "NORMAL"
                blInstall_donnees = True
            ElseIf CmdArgs(0) = "/SILENT" Then
                ModeUtilisation = "SILENT"
            ElseIf CmdArgs(0) = "/NODETECT" Then
                ModeUtilisation = "NODETECT"
            End If

            IniFile = Application.StartupPath & "\bpeuro.ini"
            ' The default address is used when the key or the file is missing.
            ServeurWeb = LireFichierINI(IniFile, "INTERNET", "ServeurTurboUpdate", "http://se.updates.example/se2/TurboUpdate/")
            GConfigXMLSe.Deserialize(Nothing, True)
            Numero_Serie = GConfigXMLSe.NUM_SERIE

            'On détecte si une autre instance du même process est déjà lancée
            'Si c'est le cas on affiche un message
            ' On retourne Ok pour lancer les appli

            Dim strRepTurboUpd As String = Application.StartupPath & "\TurboUpdate\"

            ' Creates the cache root that the versioned download folders live under.
            If Not Directory.Exists(strRepTurboUpd) Then
                Directory.CreateDirectory(strRepTurboUpd)
            End If


            ' Affichage de la boite 
            If gProc.IsRunning And Not ModeUtilisation = "NODETECT" Then
                If ModeUtilisation = "NORMAL" Then
                    If blInstall_donnees Then
                        'Erreur deja lancé pas de message d'erreur possible
                        End
                    End If
                    XtraMessageBox.Show("Une application de mise à jour (TurboUpdate) est déjà lancée. La mise à jour ne peut être effectuée", "TurboUpdate v2")
                    End
                ElseIf ModeUtilisation = "SILENT" Then
                    End
                End If
            End If

            Select Case ModeUtilisation
                Case "NORMAL", "NODETECT"
                    ' On descend  en mode 
                    Mode = ""

                    ' The welcome dialog comes first. Only an OK result opens the update form; any
                    ' other result ends the program.
                    If Not blInstall_donnees Then

                            Dim FrmAccueilDisplay As New FrmAccueil

                            FrmAccueilDisplay.ShowDialog()

                            Select Case FrmAccueilDisplay.DialogResult
                                Case Windows.Forms.DialogResult.OK
                                    FormMiseAjour = New FrmMiseAJour
                                    FormMiseAjour.ShowDialog()
                                Case Else
                                    End
                            End Select

                        End If


                    ' The data install runs the update form fully hidden: not in the taskbar,
                    ' minimised, invisible and at zero opacity.
                    If blInstall_donnees Then
                        ' Il s'agit de l'installation de donnée sous jacente et non plus une demande explicite de l'utilisateur
                        FormMiseAjour = New FrmMiseAJour
                        FormMiseAjour.ShowInTaskbar = False
                        FormMiseAjour.WindowState = FormWindowState.Minimized
                        FormMiseAjour.Visible = False
                        FormMiseAjour.AllowTransparency = True
                        FormMiseAjour.Opacity = 0

                        FormMiseAjour.ShowDialog()
                    End If

                Case "SILENT"
                    ' Silent mode reads the heartbeat to decide whether to start the timer.
                    ' Example: last stamp at 10:00 and a launch at 10:07 gives 7 minutes, under
                    ' 10, so the timer stays off; a launch at 10:12 starts it.
                    Dim FichierIni As String = System.IO.Path.Combine(Application.StartupPath, "TurboUpdate.ini")
                    Dim DateHeureDernUtilisation As String = LireFichierINI(FichierIni, "TURBOUPDATE", "DateHeureDernUtilisation", "")
                    Dim DemarreTimerConnexion As Boolean = True
                    If System.IO.File.Exists(FichierIni) Then
                        If IsDate(DateHeureDernUtilisation) Then
                            Dim autreDate As DateTime = Date.Parse(DateHeureDernUtilisation)
                            ' DateDiff counts whole minute boundaries crossed between the two
                            ' times, not elapsed seconds divided by sixty.
                            If DateDiff(DateInterval.Minute, autreDate, Date.Now) < 10 Then
                                'Même si le service n'est pas présent (trop de mise à jour en cours car le timer est coupé lors de la mise à jour),
                                'en coupant ici l'affichage, le batch de mise à jour n'est pas effectué.
                                DemarreTimerConnexion = False
                            End If
                        End If
                    End If

                    Mode = "SILENT"
                    FormMiseAjour = New FrmMiseAJour
                    FormMiseAjour.ShowInTaskbar = False
                    FormMiseAjour.WindowState = FormWindowState.Minimized

                    ' Lancement du timer
                    If DemarreTimerConnexion Then
                        ' 5 * 60 * 1000 = 300000 ms, i.e. five minutes. That is half the
                        ' ten-minute window, so a running instance refreshes the stamp twice
                        ' within it.
                        TimerConnexion.Interval = 5 * 60 * 1000
                        TimerConnexion.Enabled = True
                        TimerConnexion.Start()
                    End If

                    ' ShowDialog blocks until the form closes, and its message loop is what drives
                    ' the timer ticks. Stopping the timer afterwards prevents any further stamp
                    ' being written.
                    FormMiseAjour.ShowDialog()
                    TimerConnexion.Stop()
            End Select

        Finally
            gProc.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Looks processes up by name without extension. Any lookup error counts as "not running",
    ''' which lets the wait loop in Installation_Mise_A_Jour continue.
    ''' </summary>
    Public Function DetectionProcess(ByVal ProcessName As String) As Boolean
        Try
            ' On teste si un processus du nom de la variable ProcessName est lancé
            Dim Process() As System.Diagnostics.Process
            Process = System.Diagnostics.Process.GetProcessesByName(ProcessName)
            If Process.Length > 0 Then
                DetectionProcess = True
            Else
                DetectionProcess = False
            End If
        Catch ex As Exception
            DetectionProcess = False
        End Try
    End Function

    ''' <summary>
    ''' Appends a line with the current date and time to logTurboUpdate.txt in the startup folder.
    ''' On Error Resume Next means any failure to open or write is silently ignored.
    ''' </summary>
    Public Sub Ecrit_Log(ByRef Msg As String)
        On Error Resume Next
        Dim FichierLog As Object
        ' FreeFile returns a file number not currently in use, which the legacy file functions
        ' below require.
        FichierLog = FreeFile()

        FileOpen(FichierLog, Application.StartupPath & "\logTurboUpdate.txt", OpenMode.Append)
        PrintLine(FichierLog, Date.Now & " " & Msg)
        FileClose(FichierLog)
    End Sub

    '----------------------------------------------------					
    ' Procédure pour extraire la ressource du module de MAJ		
    '----------------------------------------------------					
    Public Function ExtractionMAJTurboUpdate() As Boolean

        'Déclaration de l'assembly courante
        Dim MonAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        Dim lNom As String

        Dim FluxRessource As System.IO.Stream

        Dim FichierSortie As String

        'Déclaration du flux BinaryWriter
        Dim EcrireFichier As System.IO.BinaryWriter

        ' Les sources intégrées dans la solution n'ont pas d'espace dans leur nom
        ' il phase d'être un fichier ressource deportée
        For Each lNom In MonAssembly.GetManifestResourceNames()
            ' Case-insensitive substring match on the resource name. The first match is written
            ' out and the function returns; with no match the loop ends and the function returns
            ' False, the default.
            If InStr(LCase(lNom), "majturbomaj2009.exe") <> 0 Then
                FluxRessource = MonAssembly.GetManifestResourceStream(lNom)

                ' Removes "MiseAJour." from the resource name, ignoring case, to get the output
                ' file name in the startup folder.
                FichierSortie = IO.Path.Combine(Application.StartupPath, Replace(lNom, "MiseAJour.", "", , , CompareMethod.Text))

                If File.Exists(FichierSortie) Then
                    File.Delete(FichierSortie)
                End If

                ' FileMode.Create truncates any existing file, so the earlier delete only
                ' guarantees a fresh file.
                EcrireFichier = New BinaryWriter(File.Open(FichierSortie, FileMode.Create))
                Try
                    Dim LectureRessource As New BinaryReader(FluxRessource, System.Text.Encoding.Default)
                    Dim contenu As Byte()
                    Do
                        ' Copies the resource in 1024-byte chunks until PeekChar reports the end
                        ' of the stream.
                        contenu = LectureRessource.ReadBytes(1024)
                        EcrireFichier.Write(contenu)
                    Loop Until LectureRessource.PeekChar() = -1
                    ' Returning from inside Try still runs Finally, so both streams are closed on
                    ' success and on failure.
                    Return True
                Catch ex As Exception
                    Return False
                Finally
                    EcrireFichier.Close()
                    FluxRessource.Close()
                End Try
            End If
        Next
    End Function

#Region "Programme d'installation"

    '---------------------------------------------------------------------------------
    '   Fonction: MAJFaireInstallation
    '   Param : Installation à effectuer
    '           
    '---------------------------------------------------------------------------------
    Public Function MAJFaireInstallation(ByVal intInstallation As Integer) As Boolean
        Try

            ' Writes the integer to GENERAL/InstallationMAJ in bpeuro.ini. The write result is not
            ' checked, so True only means no exception was thrown.
            Dim FichierIni As String = System.IO.Path.Combine(Application.StartupPath, "bpeuro.ini")

            ' Ecriture en section GENERAL de la variable InstallationMAJ
            EcrireFichierINI(FichierIni, _
                                    "GENERAL", "InstallationMAJ", _
                                    intInstallation)
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores the retry count. The default of -1 increments the stored value: "3" becomes 4, and an
    ''' empty or missing value becomes 1. An explicit value, such as 0, is written as given. Errors,
    ''' including stored text that CInt cannot convert, are ignored.
    ''' </summary>
    Public Sub MAJNBEssais(Optional ByVal intNBEssais As Int32 = -1)
        Try
            Dim FichierIni As String
            Dim strNBEssais As String = ""

            FichierIni = System.IO.Path.Combine(Application.StartupPath, "bpeuro.ini")

            If intNBEssais = -1 Then
                strNBEssais = LireFichierINI(FichierIni, _
                                                            "GENERAL", "NBEssaisMAJ")

                If strNBEssais <> "" Then
                    intNBEssais = CInt(strNBEssais) + 1
                Else
                    intNBEssais = 1
                End If
            End If

            ' Ecriture en section GENERAL de la variable NBEssaisMAJ
            EcrireFichierINI(FichierIni, _
                                    "GENERAL", "NBEssaisMAJ", _
                                    intNBEssais.ToString)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Code de lecture/ecriture dans les fichiers INI"

    ''' <summary>
    ''' Size in characters of the buffer used for INI reads; longer values come back truncated.
    ''' </summary>
    Private Const MAX_ENTRY As Integer = 32768

    ''' <summary>
    ''' Returns the value from the INI file, or StrDefault when the key or the file is absent. The
    ''' default is passed into the profile call itself, so the buffer already holds it in that case.
    ''' If the call throws, the default is returned directly.
    ''' </summary>
    Public Function LireFichierINI(ByVal strCheminFichier As String, _
                                ByVal Entete As String, _
                                ByVal Variable As String, _
                                Optional ByVal StrDefault As String = "") _
                                As String
        Dim strValeur As String = StrDefault
        Try
            Dim sb As New StringBuilder(MAX_ENTRY)

            GetPrivateProfileString(Entete, Variable, strValeur, sb, MAX_ENTRY, strCheminFichier)

            LireFichierINI = sb.ToString()
        Catch ex As Exception
            LireFichierINI = strValeur
        End Try
    End Function

    ''' <summary>
    ''' Returns the profile call's result unchanged; the callers in this module ignore it.
    ''' </summary>
    Public Function EcrireFichierINI(ByVal strCheminFichier As String, _
                                    ByVal Entete As String, _
                                    ByVal Variable As String, _
                                    ByVal Valeur As String) As Long
        Return WritePrivateProfileString(Entete, Variable, Valeur, strCheminFichier)
    End Function

#End Region


    ''' <summary>
    ''' Liste_MAJ.XML is read outside the Try, so a missing or malformed list throws to the caller.
    ''' Inside the Try, any conversion error counts as "update needed".
    ''' </summary>
    Public Function MiseAJourNecessaire() As Boolean
        Dim ListeMAJ As New DataSet

        ListeMAJ.ReadXml(Application.StartupPath & "\Liste_MAJ.XML")

        Try
            If ListeMAJ.Tables.Count > 0 Then
                Dim i As Integer
                With ListeMAJ.Tables(0)
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Stops at the first row needing an update. A DBNull in Nom, Version
                            ' or Date_Modification makes CStr or CDate throw, which also returns
                            ' True.
                            If ControleMAJ(CStr(.Item("Nom")), CStr(.Item("Version")), CDate(.Item("Date_Modification"))) Then
                                ' Une version est à mettre à jour
                                Return True
                            End If
                        End With
                    Next i
                End With
            End If
        Catch ex As Exception
            Return True
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Texts and enable flags that the update form applies to its controls. A single instance is
    ''' created lazily and shared by everyone who calls getInstance.
    ''' </summary>
    Public Class clsDonneesAAfficherFrmMiseAJour

        Private Shared instance As clsDonneesAAfficherFrmMiseAJour

        Private strTextLblMessage As String
        Private strTextLblMessageFin As String
        Private strTextLblTailleFichier As String
        Private blnEnableProgressBar1 As Boolean
        Private blnEnableLblTailleFichier As Boolean
        Private blnGriserBtnTerminer As Boolean
        Private blnEnablePictureBox3 As Boolean
        Private blnEnableLblMessage As Boolean
        Private blnEnableLblMessageFin As Boolean
        Private blnEnableBtnAnnuler As Boolean
        Private blnEnableBtnTerminer As Boolean
        Private strTextLblBtnAnnuler As String

        ''' <summary>
        ''' The private constructor forces callers through getInstance. Labels start empty, every
        ''' flag starts True, and the cancel button caption starts as "Annuler".
        ''' </summary>
        Private Sub New()
            strTextLblMessage = ""
            strTextLblMessageFin = ""
            strTextLblTailleFichier = ""
            blnEnableProgressBar1 = True
            blnEnableLblTailleFichier = True
            blnGriserBtnTerminer = True
            blnEnablePictureBox3 = True
            blnEnableLblMessage = True
            blnEnableLblMessageFin = True
            blnEnableBtnAnnuler = True
            blnEnableBtnTerminer = True
            strTextLblBtnAnnuler = "Annuler"
        End Sub

        Public Shared Function getInstance() As clsDonneesAAfficherFrmMiseAJour
            ' The instance is created on the first call and reused afterwards; the module field at
            ' the top triggers that first call when the module initialises.
            If IsNothing(instance) Then
                instance = New clsDonneesAAfficherFrmMiseAJour
            End If
            Return instance
        End Function

        Public Property TextLblMessage() As String
            Get
                Return strTextLblMessage
            End Get
            Set(ByVal value As String)
                strTextLblMessage = value
            End Set
        End Property

        Public Property TextLblMessageFin() As String
            Get
                Return strTextLblMessageFin
            End Get
            Set(ByVal value As String)
                strTextLblMessageFin = value
            End Set
        End Property

        Public Property TextLblTailleFichier() As String
            Get
                Return strTextLblTailleFichier
            End Get
            Set(ByVal value As String)
                strTextLblTailleFichier = value
            End Set
        End Property

        Public Property EnableProgressBar1() As Boolean
            Get
                Return blnEnableProgressBar1
            End Get
            Set(ByVal value As Boolean)
                blnEnableProgressBar1 = value
            End Set
        End Property

        Public Property EnableLblTailleFichier() As Boolean
            Get
                Return blnEnableLblTailleFichier
            End Get
            Set(ByVal value As Boolean)
                blnEnableLblTailleFichier = value
            End Set
        End Property

        Public Property GriserBtnTerminer() As Boolean
            Get
                Return blnGriserBtnTerminer
            End Get
            Set(ByVal value As Boolean)
                blnGriserBtnTerminer = value
            End Set
        End Property

        Public Property EnablePictureBox3() As Boolean
            Get
                Return blnEnablePictureBox3
            End Get
            Set(ByVal value As Boolean)
                blnEnablePictureBox3 = value
            End Set
        End Property

        Public Property EnableLblMessage() As Boolean
            Get
                Return blnEnableLblMessage
            End Get
            Set(ByVal value As Boolean)
                blnEnableLblMessage = value
            End Set
        End Property

        Public Property EnableLblMessageFin() As Boolean
            Get
                Return blnEnableLblMessageFin
            End Get
            Set(ByVal value As Boolean)
                blnEnableLblMessageFin = value
            End Set
        End Property

        Public Property EnableBtnAnnuler() As Boolean
            Get
                Return blnEnableBtnAnnuler
            End Get
            Set(ByVal value As Boolean)
                blnEnableBtnAnnuler = value
            End Set
        End Property

        Public Property EnableBtnTerminer() As Boolean
            Get
                Return blnEnableBtnTerminer
            End Get
            Set(ByVal value As Boolean)
                blnEnableBtnTerminer = value
            End Set
        End Property

        Public Property TextLblBtnAnnuler() As String
            Get
                Return strTextLblBtnAnnuler
            End Get
            Set(ByVal value As String)
                strTextLblBtnAnnuler = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Pairs a file name with the mode string that Installation_Mise_A_Jour switches on.
    ''' </summary>
    Public Class Cls_Fichier_A_Mettre_A_Jour
        Public Nom_Fichier As String = ""
        Public Mode_MAJ As String = ""

        Public Sub New(ByVal sNomFichier As String, ByVal sMode_MAJ As String)

            Me.Nom_Fichier = sNomFichier

            Me.Mode_MAJ = sMode_MAJ

        End Sub

    End Class

    ''' <summary>
    ''' Plain state holder with an OK flag, status and tooltip texts, and a wait time, defaulting to
    ''' False, empty and zero.
    ''' </summary>
    Public Class Cls_Etat_File_Attente
        Public blnOK As Boolean = False
        Public strTextEtat As String = ""
        Public Temps_Attente As Long = 0
        Public strTextTooltip As String = ""
    End Class

End Module
