Option Explicit On
Imports System.ComponentModel
Imports System.IO
Imports System.Timers
Imports Microsoft.Win32
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors

Public Class FrmMiseAJour

    Dim blnFormEnSavoirPlusLancee As Boolean = False

    Friend gBlnAttenteForm As Boolean = False

#Region "INITIALISATIONS"
    ''' <summary>
    ''' initialisation de la form
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()

        InitializeComponent()
        Me.Icon = Logo.IconeSuiteEntreprise
        pbLogo.Image = Logo.LogoSuiteEntreprise
        pbGroupe.Image = Logo.LogoBandeau
    End Sub

#End Region

#Region "DEROULEMENT DE LA MISE A JOUR"
    ''' <summary>
    ''' lancement de la mise à jour: vérification du verrou, recuperation des fichiers à télécharger,installation et enregistrement du nouveau numéro de version
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Lancement_Mise_A_Jour()
        Try


            Dim frm As New FormSkin

            frm.Dispose()
            MAJTooltips("Lancement de la mise à jour...")
            clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblMessage = "Démarrage de la mise à jour" & vbNewLine
            BgwReception.ReportProgress(-1, clsDonneesUtilisateurAAfficherFrmMiseAJour)
            Application.DoEvents()

            If Mode <> "SILENT" Then
                Do While DetectionProcess(ProcessGE)
                    'Si on ne souhaite pas réinstaller les données on bloque l'installation du fichier de mise à jour
                    If Not blInstall_donnees Then

                        'declenchement de la pop up d'alerte
                        Dim Clsmsgbox As New ClsModalMsgBox("La Suite Entreprise v2 est en cours d'utilisation." & vbNewLine & "Veuillez fermer l'application Suite Entreprise avant de cliquer sur 'OK'", "TurboUpdate v2", MessageBoxButtons.OKCancel, MessageBoxIcon.None)
                        Dim Resultat_OK_Cancel As DialogResult = CType(ShowModalMsgBoxDialog(Clsmsgbox), DialogResult)

                        'attente que le msgbox modal soit terminé 
                        Do Until Me.gBlnAttenteForm <> True
                            System.Threading.Thread.Sleep(100)
                        Loop

                        'lancement de Suite Entreprise v2 en fonction de la décision de l'utilisateur (ok) et annulation (cancel)
                        If Resultat_OK_Cancel = DialogResult.Cancel Then
                            End

                        End If

                        'SI SII ON PROPOSE LES MAJ DE DONNEES
                    ElseIf blInstall_donnees Then
                        'L'annulation de lancement se fait automatiquement

                        End

                    End If
                Loop
            End If

            'enregistre la derniere mise à jour
            EcrireFichierINI(IniFile, "GENERAL", "DernMiseAJour", DateTime.Now.Month & "/" & DateTime.Now.Day & "/" & DateTime.Now.Year)
            'flag vrai avant de lancer la détection du proxy
            gBlnAttenteForm = True
            BgwReception.ReportProgress(-3, New Object() {Me, True})


            'tant que la détection est en cours le flag est vrai, le thread est donc en pause
            Do Until Me.gBlnAttenteForm <> True
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
            Loop

            If Not Get_NumeroVersionGlobale() Then
                Throw New Exception("Erreur lors de la récupération du numéro de version globale. Vérifiez votre connexion Internet")
            Else
                If Not Directory.Exists(Application.StartupPath & "\TurboUpdate\" & gVersion_Globale) Then
                    Directory.CreateDirectory(Application.StartupPath & "\TurboUpdate\" & gVersion_Globale)
                End If
            End If

            If Not Get_ServeurTelechargement("") Then
                Throw New Exception("Erreur lors de la récupération du serveur de téléchargement. Vérifiez votre connexion Internet")
            End If
            'vérification de l'habilitation à la location
            clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblMessage = "Vérification de l'abonnement"
            BgwReception.ReportProgress(-1, clsDonneesUtilisateurAAfficherFrmMiseAJour)
            If Not Controle_Habilitation(Numero_Serie, 7) Then
                Throw New Exception("Vous n'êtes pas habilité à utiliser le module de mise à jour.")

            End If

            'recuperation de la liste des mises à jour
            clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblMessage = "Récupération de la liste des mises à jour"
            BgwReception.ReportProgress(-1, clsDonneesUtilisateurAAfficherFrmMiseAJour)
            Application.DoEvents()

            If Not (Get_Liste_Version_Fichier) Then
                Throw New Exception("La récupération de la liste des mises à jour s'est mal déroulée.")
            Else
                If Not MiseAJourNecessaire() Then
                    'Mise à 0 le nombre d'essais pour que la réinstallation démarre à chaque fois
                    If Not blTelech_donnees Then
                        MAJNBEssais(0)
                        MAJFaireInstallation(1)
                    Else
                        MAJFaireInstallation(1)
                    End If

                    If Not blInstall_donnees Then
                        EcrireFichierINI(IniFile, "GENERAL", "NumVersion", gVersion_Globale)
                        EcrireFichierINI(IniFile, "GENERAL", "InstallationMAJ", 0)
                        EcrireFichierINI(IniFile, "GENERAL", "InstallationDONNEES", 0)
                        MAJNBEssais(0)
                    ElseIf blInstall_donnees Then
                        EcrireFichierINI(IniFile, "GENERAL", "InstallationDONNEES", 0)
                    End If

                    Throw New Exception("Votre logiciel est à jour. Aucune mise à jour n'a été installée.")
                End If
            End If
            'VERIF Si le téléchargement direct est acoré
            If Mode = "SILENT" Then
                'Connexion au serveur de téléchargement

                MAJTooltips("Entrée en file d'attente..")

                'tantque vrai, on loop car on rentre en file d'attente

                Dim Attente As Long = CST_TEMPS_FILE_ATTENTE_DEFAUT

                Do
                    If Interruption_Utilisateur = True Then
                        Throw New Exception("Mise à jour interrompue")


                    Else


                        'vérification de la file d'attente et récuperation adresse serveur de téléchargement
                        Dim objctFileAttente As Cls_Etat_File_Attente = Etat_file_Attente()


                        If objctFileAttente.blnOK = True Then

                            Exit Do

                        ElseIf objctFileAttente.strTextEtat = "ATTENTE" Then
                            'recuperation dutemps d'attente
                            Attente = objctFileAttente.Temps_Attente
                            'ecriture du texte d'attente
                            MAJTooltips(objctFileAttente.strTextTooltip)
                        Else
                            Throw New Exception(objctFileAttente.strTextEtat)
                        End If

                    End If
                    System.Threading.Thread.Sleep(CType(Attente, Integer))
                Loop


            End If
            'recuperation du nombre d'octets à récuperer avec l'url
            byteTotal = RecupTailleFichiersATelecharger()
            'telechargement des fichiers à mettre à jour
            If Not Telechargement_Mise_A_Jour() Then

                MAJNBEssais(-1)
                Throw New Exception("Le téléchargement des mises à jour s'est mal déroulé.")

            Else
                If Mode = "SILENT" Then
                    'On vient de terminer le téléchargement on indique donc que l'on sort de la file d'attente
                    Internet.OpenUrl(ServeurWeb & "file_attente.php?&numero_serie=" & Numero_Serie & "&termine=true")
                    'si uniquement les données on lance l'installation
                    If Not blTelech_donnees Then
                        'le flag d'installation passe à vrai
                        MAJNBEssais(0)
                        MAJFaireInstallation(1)
                        If Not DetectionProcess(ProcessGE) Then
                            Dim result As DialogResult = xtraMessageBox.Show("Le téléchargement des mises à jour est terminé." & vbNewLine & "Voulez-vous lancer l'installation maintenant ?", "TurboUpdate v2", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If result = DialogResult.Yes Then
                                Shell(Application.ExecutablePath & " /NODETECT", AppWinStyle.NormalFocus, False, -1)
                            End If
                        Else


                            xtraMessageBox.Show("Le téléchargement de la mise à jour de la Suite Entreprise v2 est terminé." & vbNewLine & "L'installation débutera lors de la prochaine fermeture du logiciel.", "TurboUpdate : Téléchargement terminé", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    ElseIf blTelech_donnees Then
                        EcrireFichierINI(IniFile, "GENERAL", "InstallationDONNEES", 1)
                    End If
                End If
            End If

            If Mode <> "SILENT" Then

                'installation des fichiers téléchargés
                If Not Installation_Mise_A_Jour() Then

                    Throw New Exception("Certaines mises à jour n'ont pas été effectuées. Veuillez relancer la mise à jour.")

                Else
                    If FlagMAJonQuit Then
                        Shell(Application.StartupPath & "\MAJTurboMAJ2009.exe " & gVersion_Globale, AppWinStyle.NormalFocus, False, -1)
                        End
                    End If

                    'ecriture de fin dans le libellé
                    clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblMessageFin = "La mise à jour s'est bien déroulée."

                    'si globale uniquement la numero de version globale est mis à jour
                    If IsNumeric(gVersion_Globale) AndAlso Not blInstall_donnees Then
                        EcrireFichierINI(IniFile, "GENERAL", "NumVersion", gVersion_Globale)
                        EcrireFichierINI(IniFile, "GENERAL", "InstallationMAJ", 0)
                        EcrireFichierINI(IniFile, "GENERAL", "InstallationDONNEES", 0)
                        MAJNBEssais(0)

                    ElseIf blInstall_donnees Then
                        'Mise à jour du fichier TurboUpdate pour ne pas proposer à nouveau l'installation
                        EcrireFichierINI(IniFile, "GENERAL", "InstallationDONNEES", 0)


                        Interruption_Utilisateur = True

                    End If
                End If
            End If
        Catch excep As Exception
            'gestion des erreurs
            Ecrit_Log(excep.Message)
            clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblMessageFin = excep.Message

        Finally
            'controle de tous les boolean ajoutés dans la class clsDonneesAAfficherFrmMiseAJour.vb
            clsDonneesUtilisateurAAfficherFrmMiseAJour.EnableLblMessage = False
            clsDonneesUtilisateurAAfficherFrmMiseAJour.EnableLblTailleFichier = False
            clsDonneesUtilisateurAAfficherFrmMiseAJour.EnableProgressBar1 = False
            clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblBtnAnnuler = "Terminer"
            clsDonneesUtilisateurAAfficherFrmMiseAJour.EnablePictureBox3 = False

            TurboUpdateSilent.Visible = False
            BgwReception.ReportProgress(-1, clsDonneesUtilisateurAAfficherFrmMiseAJour)
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Télécharger les fichiers .exe, .dll, .msi et .dat présents sur le serveur
    ''' </summary>
    ''' <returns>True si tout s'est bien passé</returns>
    ''' <remarks> Le réércupération est faite en local dans le répertoire ../Turboupdate</remarks>
    Function Telechargement_Mise_A_Jour() As Boolean
        Try
            Dim blnFichierATelecharger As Boolean = True
            Dim dsSource_Reference As DataSet
            Dim intCpt As Integer

            Dim Nom_Fichier As String
            Dim Version_Fichier As String
            Dim Date_Modif_Fichier As Date

            Dim blnFichierEnCache As Boolean

            Dim blnTeleOK As Boolean


            dsSource_Reference = New DataSet
            dsSource_Reference.ReadXml(Application.StartupPath & "\Liste_MAJ.XML")

            If dsSource_Reference.Tables.Count > 0 Then
                gListe_Fichier_A_Installer = New List(Of Cls_Fichier_A_Mettre_A_Jour)
                For intCpt = 0 To dsSource_Reference.Tables(0).Rows.Count - 1


                    If (blInstall_donnees Or blTelech_donnees) AndAlso UCase(Path.GetExtension(CStr(dsSource_Reference.Tables(0).Rows(intCpt).Item("Nom")))) <> ".ACCDB" Then
                        Continue For
                    Else


                        With dsSource_Reference.Tables(0).Rows(intCpt)

                            If Not ControleMAJ(CStr(.Item("Nom")), CStr(.Item("Version")), CDate(.Item("Date_Modification"))) Then Continue For
                            Nom_Fichier = CStr(.Item("Nom"))
                            clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblMessage = "Récupération du fichier " & .Item("Nom") & " "
                            BgwReception.ReportProgress(-1, clsDonneesUtilisateurAAfficherFrmMiseAJour)
                            Application.DoEvents()

                            Version_Fichier = CStr(.Item("Version"))

                            Date_Modif_Fichier = CDate(.Item("Date_Modification"))

                            blnFichierEnCache = TestDejaEnCache(Nom_Fichier, Version_Fichier, Date_Modif_Fichier)

                            If Not blnFichierEnCache Then
                                'telechargement du fichier de la premiere version à partir du serveur
                                blnTeleOK = Get_Fichier_A_Jour(ServeurWebTelechargement, Nom_Fichier)
                                'si le téléchargement ne s'est pas bien déroulé on sort de la fonction (en EXIT Function)
                                If Not blnTeleOK Then
                                    Return False
                                End If
                            End If

                            gListe_Fichier_A_Installer.Add(New Cls_Fichier_A_Mettre_A_Jour(.Item("Nom"), .Item("MAJ")))

                        End With
                    End If
                Next intCpt

            End If
            Return True

        Catch excep As Exception
            Ecrit_Log(excep.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' afficher le texte des tooltips
    ''' </summary>
    ''' <param name="StrTexteAAfficher"></param>
    ''' <remarks></remarks>
    Public Sub MAJTooltips(ByVal StrTexteAAfficher As String)
        TurboUpdateSilent.Text = StrTexteAAfficher

    End Sub

#End Region

#Region "IHM"
    ''' <summary>
    ''' Configuration de l'aparence du formulaire lors du lancement de la form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Si lancement du téléchargement direct en background (mode == SILENT) alors pas d'affiche à l'écran</remarks>
    Private Sub FrmMiseAJour_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Si lancement du téléchargement depuis un compte utilisarteur (derrière le PAre Feux) on n'effectue que le téléchargement en background
        If Mode = "SILENT" Then
            MAJTooltips("Préparation du téléchargement..")
            If blTelech_donnees Then
                TurboUpdateSilent.Visible = False
            Else
                TurboUpdateSilent.Visible = True
            End If
            'Sinon déclencher une mise à jour normale
        Else
            'donne le focus au bouton annuler
            Me.BtnAnnuler.Focus()
            'pas de bar de progression
            Me.ProgressBar1.Visible = False
            TurboUpdateSilent.Visible = False

        End If
        'demarrer le  backgroundworker
        BgwReception.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Permet à l'utilisateur d'intérrompre la mise à jour manuellement
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnnuler.Click
        'Ajout de la clé annuler à vrai
        Interruption_Utilisateur = True

        End

    End Sub

    ''' <summary>
    ''' Permet à l'utilisateur d'intérrompre la mise à jour par la div du TurboUpdateSilent
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AnnulerTelechargement_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AnnulerTelechargement.Click
        Interruption_Utilisateur = True
        TurboUpdateSilent.Visible = False

        Me.Close()

    End Sub

    ''' <summary>
    ''' Permet d'affiche la form "enSavoirPlus" en cliquant sur la div
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub TurboUpdateSilent_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles TurboUpdateSilent.DoubleClick
        If Not (blnFormEnSavoirPlusLancee) Then
            blnFormEnSavoirPlusLancee = True
            Dim EnSavoirPlus As New FormAPropos
            EnSavoirPlus.ShowDialog()
            EnSavoirPlus.Dispose()
            blnFormEnSavoirPlusLancee = False
        End If
    End Sub

    Private Sub EnSavoirPlus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EnSavoirPlus.Click
        Dim EnSavoirPlus As New FormAPropos
        EnSavoirPlus.ShowDialog()
        EnSavoirPlus.Dispose()
    End Sub

#End Region

#Region "BACKGROUNDWORKER"
    Private Sub bgwReception_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BgwReception.DoWork

        'Lancement de la mise à jour
        Lancement_Mise_A_Jour()

    End Sub

    ''' <summary>
    ''' evenement déclenché à chaque changement du backgroundworker, et influant sur la valeur de la progress bar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgwReception_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BgwReception.ProgressChanged
        If e.ProgressPercentage = -3 Then
            Application.DoEvents()
            'proxy 
            Internet.DetectionProxy(e.UserState(0), e.UserState(1))


            Me.gBlnAttenteForm = False

        Else


            If Not (e.ProgressPercentage = -1) Then
                Me.ProgressBar1.EditValue = e.ProgressPercentage
                Me.ProgressBar1.Refresh()

            End If
            If Not (IsNothing(e.UserState)) Then
                Dim clsUserState As clsDonneesAAfficherFrmMiseAJour
                clsUserState = CType(e.UserState, clsDonneesAAfficherFrmMiseAJour)
                Me.LblMessage.Text = clsUserState.TextLblMessage
                Me.LblFinMessage.Text = clsUserState.TextLblMessageFin
                Me.ProgressBar1.Visible = clsUserState.EnableProgressBar1
                Me.PictureBox3.Visible = clsUserState.EnablePictureBox3
                Me.LblTailleFichier.Visible = clsUserState.EnableLblTailleFichier
                Me.LblMessage.Visible = clsUserState.EnableLblMessage
                Me.LblFinMessage.Visible = clsUserState.EnableLblMessageFin
                Me.BtnAnnuler.Visible = clsUserState.EnableBtnAnnuler
                Me.LblTailleFichier.Text = clsUserState.TextLblTailleFichier
                Me.BtnAnnuler.Text = clsUserState.TextLblBtnAnnuler

            End If
        End If
    End Sub

    ''' <summary>
    ''' Demande de la position dans la file d'attente
    ''' </summary>
    ''' <returns>Boolean vrai si position = 0 , Integer défini de temps d'attente en secondes si position > 0</returns>
    ''' <remarks>Appel via une URL sur le serveur automatique</remarks>
    Private Function Etat_file_Attente() As Cls_Etat_File_Attente
        Dim retourListe As String
        Dim objctRetour As New Cls_Etat_File_Attente

        Try
            MAJTooltips("Entrée dans la file d'attente..")

            'envoyer le code d'arrêt dès l'attente que le verrou soit ouvert
            retourListe = Internet.OpenUrl(ServeurWeb & "file_attente.php?&numero_serie=" & Numero_Serie & "&version_arret=OK&type_suite=SEV2")

            Dim ReceptionTableau() As String = Split(retourListe, "::")

            If ReceptionTableau(0) = "ARRET" Then

                objctRetour.blnOK = False
                objctRetour.strTextEtat = "ARRET"

            ElseIf ReceptionTableau(0) = "OK" Then

                If ReceptionTableau.Length = 2 Then

                    If ReceptionTableau(1) <> "" Then
                        ServeurWebTelechargement = ReceptionTableau(1)
                        objctRetour.blnOK = True
                        objctRetour.strTextEtat = "OK"
                        objctRetour.strTextTooltip = "Téléchargement en cours ..."
                    Else
                        objctRetour.blnOK = False
                        objctRetour.strTextEtat = "ERREUR_SERVEUR_TELECHARGEMENT"

                    End If
                Else
                    objctRetour.blnOK = False
                    objctRetour.strTextEtat = "ERREUR_SERVEUR_TELECHARGEMENT"

                End If
            ElseIf ReceptionTableau(0) = "NOK" AndAlso ReceptionTableau.Length = 3 Then
                'Verif la taille 3 la position 1 numerique et non vide
                If ReceptionTableau(1) <> "" AndAlso IsNumeric(ReceptionTableau(1)) Then
                    'RECUP Temps attente et position
                    objctRetour.blnOK = False
                    objctRetour.strTextEtat = "ATTENTE"
                    objctRetour.Temps_Attente = CType(ReceptionTableau(1), Long)
                    objctRetour.strTextTooltip = "Position dans la file d'attente : " & ReceptionTableau(2)

                Else
                    objctRetour.blnOK = False
                    objctRetour.strTextEtat = "ERREUR_SERVEUR_TELECHARGEMENT"

                End If
            Else
                objctRetour.blnOK = False
                objctRetour.strTextEtat = "ERREUR_INTERROGATION_FILE_ATTENTE"

            End If

        Catch excep As Exception
            objctRetour.blnOK = False
            objctRetour.strTextEtat = excep.Message


        End Try

        Return objctRetour
    End Function

    Private Sub BgwReception_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BgwReception.RunWorkerCompleted
        'Dans le cas où on lance le téléchargment automatiquement on arrete dès qu'on a fini
        If Mode = "SILENT" Or blInstall_donnees Then
            Me.Close()
        Else
            BtnAnnuler.Text = "Terminer"
        End If

    End Sub

    '''<summary>
    ''' delegate, déclare le même type que la sub créer si dessous
    ''' </summary>
    ''' <remarks></remarks>
    Private Delegate Function ShowModalMsgBoxHandler(ByRef Clsmsgbox As ClsModalMsgBox) As MsgBoxResult

    ''' <summary>
    ''' Cette function est appellée par l'intermédiaire du delegate ci dessus.
    ''' Elle permet d'afficher le Msgbox sur le thread principal de l'application.
    ''' EX : permet de laisser l'application principale gérer le msgbox.
    ''' </summary>
    ''' <param name="Clsmsgbox"></param>
    ''' <remarks>Une variable restant à false permet, lors de son appel, d'attendre que celui-ci soit fermé avant la suite du programme</remarks>
    Function ShowModalMsgBoxDialog(ByRef Clsmsgbox As ClsModalMsgBox) As MsgBoxResult
        If Me.InvokeRequired Then
            Dim d As New ShowModalMsgBoxHandler(AddressOf ShowModalMsgBoxDialog)
            'flag vrai lancement de la form
            gBlnAttenteForm = True
            Return CType(Me.Invoke(d, New Object() {Clsmsgbox}), MsgBoxResult)
        Else
            Dim retour As MsgBoxResult
            retour = CType(xtraMessageBox.Show(Clsmsgbox.StrContenuMsgBox, Clsmsgbox.strCaptionMsgbox, Clsmsgbox.MsgBoxButtons, Clsmsgbox.IconMsgBox), MsgBoxResult)
            'si la msgbox modal est fermé flag à faux
            gBlnAttenteForm = False
            Return retour
        End If
    End Function

#End Region


End Class
