Imports System.IO
Imports Proxy
Imports System.Net
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports Microsoft.Win32

Module Internet

    Public LoginProxy As String
    Public PasswordProxy As String

    'function qui ouvre une URL
    Public Function OpenUrl(ByVal strURL As String) As String

        ' The buffer holds indices 0 to 999, which is exactly the 1000 bytes each Read may fill.
        ' Only the first nbread bytes of a block are used, so leftovers from an earlier block are
        ' never appended.
        Dim bytes(999) As Byte
        Dim nbread As Integer
        Dim myHttpWebRequest As Net.HttpWebRequest
        Dim myHttpWebResponse As HttpWebResponse = Nothing
        Dim streamResponse As IO.Stream = Nothing
        Dim i As Integer
        Dim strReturnURL As String

        ' Starts empty, so a response with an empty body returns an empty string rather than
        ' Nothing.
        strReturnURL = ""

        Ecrit_Log("--> " & strURL)

        Try

            myHttpWebRequest = CType(System.Net.WebRequest.Create(strURL), System.Net.HttpWebRequest)

            ' Timeout is in milliseconds. The 120000 passed as the fallback argument is two
            ' minutes, shorter than the 1800000 fallback used for the size check and the
            ' downloads.
            myHttpWebRequest.Timeout = LireFichierINI(IniFile, "INTERNET", "TIMEOUT", "120000")
            ' no-cache asks caches along the way not to answer with a stored copy, so each call
            ' gets the server's current reply.
            myHttpWebRequest.Headers.Set("Cache-Control", "no-cache")

            ' This response object is kept only so the Finally block can close it. The text itself
            ' comes from the stream obtained on the next line.
            myHttpWebResponse = CType(myHttpWebRequest.GetResponse(), HttpWebResponse)

            streamResponse = myHttpWebRequest.GetResponse().GetResponseStream

            ' The loop reads until Read returns 0, which marks the end of the stream. DoEvents
            ' lets the form handle its messages between blocks, because the loop runs on the
            ' calling thread.
            Do
                nbread = streamResponse.Read(bytes, 0, 1000)

                For i = 0 To nbread - 1
                    strReturnURL = strReturnURL & Chr(bytes(i))
                Next
                Application.DoEvents()

            Loop Until nbread = 0

            Ecrit_Log("OK " & strURL & " " & strReturnURL)

        Catch ex As WebException
            If InStr(ex.Message, "407") Then
                Ecrit_Log("OpenUrl WebException : " & ex.Message)
                Return "Erreur Internet : Connexion impossible vers le serveur. " & vbCrLf & "Veuillez vérifier vos paramètres proxy."
            ElseIf InStr(ex.Message, "404") Then
                Ecrit_Log("OpenUrl WebException : " & ex.Message)
                Return "Erreur Internet : La page demandée est introuvable. Veuillez vérifier votre connexion Internet."
            Else
                Ecrit_Log("OpenUrl WebException : " & ex.Message)
                Return "Erreur Internet : Connexion impossible vers le serveur. " & vbCrLf & vbCrLf & "Message d'erreur : " & vbCrLf & ex.Message
            End If
        Catch ex As Exception
                Ecrit_Log("Download URL Exception : " & ex.Message)
                Return "Erreur Internet : Connexion impossible vers le serveur. " & vbCrLf & vbCrLf & "Message d'erreur : " & vbCrLf & ex.Message
        Finally
            If streamResponse IsNot Nothing Then streamResponse.Close()
            If myHttpWebResponse IsNot Nothing Then myHttpWebResponse.Close()
        End Try

        Ecrit_Log("<-- " & strReturnURL)
        Return strReturnURL

    End Function

    'Permet d'avoir la taille de tous les fichiers à télécharger
    Public Function RecupTailleFichiersATelecharger() As Integer

        Dim SetListeMAJ As New DataSet
        Dim tailleFichier As Integer = 0
        Dim rowFichier As Integer
        Dim nomFichier As String = ""

        ' ReadXml sits outside the Try, so a missing or malformed list reaches the caller.
        ' Get_Liste_Version_Fichier must have written this file first.
        SetListeMAJ.ReadXml(Application.StartupPath & "\Liste_MAJ.XML")

        Try

            If SetListeMAJ.Tables.Count > 0 Then

                ' When both blInstall_donnees and blTelech_donnees are False, every row is
                ' checked. Otherwise the upper bound is fixed at 2, so only rows 0, 1 and 2 are
                ' checked. IIf evaluates both branches, so Rows.Count is read either way.
                For rowFichier = 0 To IIf(blInstall_donnees = False And blTelech_donnees = False, SetListeMAJ.Tables(0).Rows.Count - 1, 2)

                    With SetListeMAJ.Tables(0).Rows(rowFichier)

                        ' A row is sized only when ControleMAJ accepts it and TestDejaEnCache does
                        ' not. Both receive the row's Nom, Version and Date_Modification columns
                        ' as they are.
                        If ControleMAJ(.Item("Nom"), .Item("Version"), .Item("Date_Modification")) Then
                            If Not TestDejaEnCache(.Item("Nom"), .Item("Version"), .Item("Date_Modification")) Then
                                nomFichier = .Item("Nom") & ".zip"

                                ' The base address is whatever ServeurWebTelechargement holds, so
                                ' Get_ServeurTelechargement should run first. Example: Nom "data"
                                ' gives that base followed by "data.zip".
                                Dim strHrefFrom As String = ServeurWebTelechargement & nomFichier

                                Dim Request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(strHrefFrom)

                                Request.Timeout = LireFichierINI(IniFile, "INTERNET", "TIMEOUT", "1800000")
                                Request.Headers.Set("Cache-Control", "no-cache")

                                ' The credentials and redirect settings match those in
                                ' DownloadUrl, so the size comes from the same request the
                                ' download will make.
                                Request.Credentials = New System.Net.NetworkCredential("UPDATE_USER", "UPDATE_PASSWORD")
                                Request.PreAuthenticate = True
                                Request.AllowAutoRedirect = True

                                ' Only the headers are used: the response is closed without
                                ' reading its body. A response with no length header reports -1,
                                ' and that value is added to the sum as it stands.
                                Dim nResponse As System.Net.HttpWebResponse = Request.GetResponse()

                                ' CInt throws OverflowException for a length above
                                ' Integer.MaxValue, and so does a running total that passes it.
                                ' The general handler below then turns that into -1.
                                tailleFichier = tailleFichier + CInt(nResponse.ContentLength)
                                nResponse.Close()

                            End If
                        End If

                    End With

                Next

            End If

        Catch ex As WebException
            If InStr(ex.Message, "407") Then
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return 0
            ElseIf InStr(ex.Message, "401") Then
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return 0
            ElseIf InStr(ex.Message, "404") Then
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return 0
            Else
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return 0
            End If
        Catch ex As Exception
                Ecrit_Log("Download URL Exception : " & ex.Message)
                Return -1
        End Try

        Return tailleFichier

    End Function

    'function qui download un fichier zippé passer en paramètre
    Public Function DownloadUrl(ByVal sURL As String, ByVal Filename As String) As Boolean

        'Declaration des Variables
        Dim bytes() As Byte
        ' Declared as Double so it can be added to the shared byteRecuperes counter. It is also
        ' passed back to Write as the byte count.
        Dim byteactuels As Double
        Dim fileResultBase As FileStream
        Dim myHttpWebRequest As Net.HttpWebRequest
        Dim myHttpWebResponse As HttpWebResponse = Nothing
        Dim streamResponse As IO.Stream = Nothing

        Dim bSuccess As Boolean = False

        ' Any existing target is deleted and recreated before the request is made. A failed
        ' download therefore leaves an empty or partial file behind.
        If (File.Exists(Filename)) Then
            File.Delete(Filename)
        End If

        ' The file is created outside the Try, so a failure to create it reaches the caller. The
        ' Finally that closes the file covers only the steps after this point.
        fileResultBase = New FileStream(Filename, FileMode.Create)
        'taille du bolc
        ReDim bytes(999)
        'byte totaux
        byteactuels = 0

        Ecrit_Log(sURL)

        Try

            'Barre de progression en défilement avant lecture du fichier
            clsDonneesUtilisateurAAfficherFrmMiseAJour.EnableProgressBar1 = True
            ' Progress is reported at 0 with EnableProgressBar1 set before connecting, so the form
            ' can show activity during the wait. ReportProgress throws unless the worker has
            ' WorkerReportsProgress enabled.
            FormMiseAjour.BgwReception.ReportProgress(0, clsDonneesUtilisateurAAfficherFrmMiseAJour)

            'Requete Internet--------------------------------------------------------

            myHttpWebRequest = CType(WebRequest.Create(sURL), Net.HttpWebRequest) 'crée une requete Internet vers le serveur

            myHttpWebRequest.Timeout = LireFichierINI(IniFile, "INTERNET", "TIMEOUT", "1800000")
            myHttpWebRequest.Headers.Set("Cache-Control", "no-cache")
            myHttpWebRequest.Credentials = New System.Net.NetworkCredential("UPDATE_USER", "UPDATE_PASSWORD")
            myHttpWebRequest.PreAuthenticate = True
            myHttpWebRequest.AllowAutoRedirect = True

            myHttpWebResponse = CType(myHttpWebRequest.GetResponse(), Net.HttpWebResponse) 'récupère la réponse de la requete


            streamResponse = myHttpWebRequest.GetResponse().GetResponseStream 'crée un flux de réponse
            '------------------------------------------------------------------

            'taille totale en octets
            Dim tailleFichier As Long = myHttpWebResponse.ContentLength
            ' This counter is per file and drives the percentage. byteRecuperes, by contrast,
            ' keeps growing across files for the SILENT-mode total.
            Dim bytesTransferes As Long = 0
            Dim pourcentage As Integer = 0

            'Calcul du pourcentage de la barre de progression pour le téléchargement
            clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblTailleFichier = "Taille du fichier : " & Int(myHttpWebResponse.ContentLength / 1000) & "Ko"
            clsDonneesUtilisateurAAfficherFrmMiseAJour.EnableProgressBar1 = True
            FormMiseAjour.BgwReception.ReportProgress(pourcentage, clsDonneesUtilisateurAAfficherFrmMiseAJour)

            Do
                ' The flag is checked once per block. Throwing here lands in the general handler,
                ' which logs and returns False, while Finally still closes the file.
                If Interruption_Utilisateur = True Then Throw New Exception("Interruption utilisateur")

                byteactuels = streamResponse.Read(bytes, 0, 1000) 'lis 1000 bytes du flux
                byteRecuperes = byteRecuperes + byteactuels

                ' In SILENT mode the tooltip shows overall progress across files. For example,
                ' byteRecuperes 2500000 against a byteTotal of 10000000 displays 25.00%.
                If Mode = "SILENT" Then
                    Dim pourcent As Double = (byteRecuperes * 100) / byteTotal
                    FormMiseAjour.MAJTooltips("TurboUpdate : téléchargement en cours." & vbCrLf & Format(pourcent, "###0.00") & "%")
                End If

                ' On the final pass byteactuels is 0, so Write adds nothing before the loop ends.
                fileResultBase.Write(bytes, 0, byteactuels) 'ecrit un bytes actuels dans un flux fichier
                bytesTransferes = bytesTransferes + byteactuels

                ' An unknown length (-1) is passed on the first block, so the bar shows 100 at
                ' once. Otherwise the percentage is rounded: 350000 of 1000000 bytes gives 35.
                If bytesTransferes > tailleFichier Then
                    pourcentage = 100
                Else
                    pourcentage = bytesTransferes / tailleFichier * 100
                End If

                'lance un évènement pour l'affichage
                FormMiseAjour.BgwReception.ReportProgress(pourcentage, clsDonneesUtilisateurAAfficherFrmMiseAJour)
                Application.DoEvents()

            Loop Until byteactuels = 0

            ' bSuccess is set only when the loop ends normally. Every handler returns False
            ' directly, so the progress reset after End Try runs only on success.
            bSuccess = True
            clsDonneesUtilisateurAAfficherFrmMiseAJour.EnableProgressBar1 = False
            FormMiseAjour.BgwReception.ReportProgress(pourcentage, clsDonneesUtilisateurAAfficherFrmMiseAJour)

        Catch ex As WebException
            If InStr(ex.Message, "407") Then
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return False
            ElseIf InStr(ex.Message, "401") Then
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return False
            ElseIf InStr(ex.Message, "404") Then
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return False
            Else
                Ecrit_Log("Download URL WebException : " & ex.Message)
                Return False
            End If
        Catch ex As Exception
                Ecrit_Log("Download URL Exception : " & ex.Message)
                Return False
        Finally
            ' The file is closed unconditionally, since it was opened before the Try and is never
            ' Nothing here.
            fileResultBase.Close()
            If streamResponse IsNot Nothing Then streamResponse.Close()
            If myHttpWebResponse IsNot Nothing Then myHttpWebResponse.Close()
        End Try

        'Remettre la progressBar en fond bleu
        clsDonneesUtilisateurAAfficherFrmMiseAJour.EnableProgressBar1 = False
        FormMiseAjour.BgwReception.ReportProgress(100, clsDonneesUtilisateurAAfficherFrmMiseAJour) 'Progressbar en bleu = fin de la lecture

        Return bSuccess

    End Function

    'Permet de mettre en mémoire le serveur de téléchargement à contacter
    Public Function Get_ServeurTelechargement(Optional ByVal Mode As String = "") As Boolean

        Try

            Dim CodeRetour As String = OpenUrl(ServeurWeb & "file_attente.php?&numero_serie=" & Numero_Serie & "&type_suite=SEV2&modemanuel=true")
            ' Split always gives at least one element. "OK::srv" yields two, so srv is used.
            ' "OK::a::b" yields three, and an OpenUrl error text yields one; both use the
            ' fallback.
            Dim ReceptionTableau() As String = Split(CodeRetour, "::")

            If ReceptionTableau(0) = "OK" AndAlso ReceptionTableau.Length = 2 AndAlso ReceptionTableau(1) <> "" Then 'Si pas OK, suppression du serveur de fichiers
                ServeurWebTelechargement = ReceptionTableau(1)
                Return True
            Else
                ServeurWebTelechargement = ServeurWeb
                Return True
            End If

        Catch ex As Exception
            ' False is returned only when an exception reaches this handler. OpenUrl itself
            ' returns its failures as text instead of throwing.
            Return False

        End Try

    End Function

    'function qui envoie un fichier passé en paramètre
    Public Function UploadFile(ByVal DestURL As String, ByVal FileName As String, Optional ByVal FieldName As String = "file") As String

        Dim PostData As String, PostBytes() As Byte

        Try

            Dim i As Integer
            Dim resultURL As String
            Dim bytes() As Byte
            Dim nbread As Integer
            Dim myHttpWebRequest As Net.HttpWebRequest
            Dim myHttpWebResponse As HttpWebResponse
            Dim myRequestStream, streamResponse As IO.Stream

            resultURL = ""

            ' The whole file is decoded with Encoding.Default and placed between the part headers
            ' and the closing delimiter. The closing delimiter ends in "--" to mark the end of the
            ' body.
            Dim Lecfich As String = FileToString(FileName)
            PostData = "-----------------------------0123456789012" & vbCrLf _
                        & "Content-Disposition: form-data; name=""" & FieldName & """; filename=""" & Path.GetFileName(FileName) & """" & vbCrLf _
                        & "Content-Type: application/upload" & vbCrLf & vbCrLf _
                        & Lecfich & vbCrLf _
                        & "-----------------------------0123456789012--" & vbCrLf

            'systeme de message
            Application.DoEvents()

            ReDim bytes(999)

            myHttpWebRequest = CType(WebRequest.Create(DestURL), System.Net.HttpWebRequest) 'crée une requete Internet vers le serveur
            myHttpWebRequest.Method = "POST"
            myHttpWebRequest.ContentType = "multipart/form-data; boundary=---------------------------0123456789012"

            ' The text goes to UTF-16 and is then converted to Encoding.Default, the code page
            ' FileToString decoded with. ContentLength is taken from the converted byte count,
            ' which must match the bytes written.
            Dim EncodageUnicode As New System.Text.UnicodeEncoding
            PostBytes = EncodageUnicode.GetBytes(PostData)
            PostBytes = System.Text.Encoding.Convert(System.Text.Encoding.Unicode, System.Text.Encoding.Default, PostBytes)
            myHttpWebRequest.ContentLength = PostBytes.Length

            ' The request body has to be written and its stream closed before GetResponse can send
            ' the request.
            myRequestStream = myHttpWebRequest.GetRequestStream() 'crée un flux de requête
            myRequestStream.Write(PostBytes, 0, PostBytes.Length) 'écrit les données envoyées
            myRequestStream.Close()

            myHttpWebResponse = CType(myHttpWebRequest.GetResponse(), System.Net.HttpWebResponse) 'récupère la réponse de la requete
            streamResponse = myHttpWebRequest.GetResponse().GetResponseStream 'crée un flux de réponse


            ' Here Interruption_Utilisateur ends the whole application with End, whereas
            ' DownloadUrl throws. The reply is read as in OpenUrl, one Chr per byte.
            Do
                If Interruption_Utilisateur = True Then
                    End
                End If

                nbread = streamResponse.Read(bytes, 0, 1000)

                For i = 0 To nbread - 1
                    resultURL = resultURL & Chr(bytes(i))
                Next
                Application.DoEvents()

            Loop Until nbread = 0

            streamResponse.Close()
            myHttpWebResponse.Close()

            Return resultURL

        Catch ex As System.Net.WebException
            XtraMessageBox.Show(ex.Message)
            Return ex.Message

        Catch ex As Exception
            XtraMessageBox.Show(ex.Message)
            Return ex.Message

        End Try

    End Function

    'Transforme un fichier en string
    Public Function FileToString(ByVal FileName As String) As String

        'Declaration des variables
        Dim SourceStream As FileStream
        Dim FileSize As Integer
        Dim Bytes() As Byte
        Dim Resultat As String

        ' FileMode.Open throws if the file does not exist.
        SourceStream = New FileStream(FileName, FileMode.Open) 'ouvre le fichier

        ' FileLen returns a Long that is narrowed to Integer. An empty file gives ReDim Bytes(-1),
        ' a zero-length array, and so returns an empty string.
        FileSize = FileLen(FileName) 'determine la taille du fichier

        'redimensionne le tableau
        ReDim Bytes(FileSize - 1)

        SourceStream.Read(Bytes, 0, Bytes.Length) 'lis le fichier dans le flux stream
        SourceStream.Close() 'ferme le stream
        Resultat = System.Text.Encoding.Default.GetString(Bytes)

        Return Resultat

    End Function

    ''' <summary>
    ''' Ends the application with End if the proxy DLL is missing from the startup folder. Otherwise
    ''' it sets WebRequest.DefaultWebProxy, which every request created afterwards uses, so it must
    ''' run before OpenUrl and the downloads. Exceptions from detection are ignored and leave the
    ''' previous default proxy in place.
    ''' </summary>
    Public Sub DetectionProxy(Optional ByRef FormEnCours As Form = Nothing, Optional ByVal TestProxy As Boolean = True)

        If File.Exists(Application.StartupPath & "\proxyv2.dll") = False Then
            XtraMessageBox.Show("Le fichier proxyv2.dll n'a pas été trouvé. L'application va se terminer")
            End
        End If

        Try
            Dim ClsProxy As ClassProxy = New ClassProxy(FormEnCours)
            System.Net.WebRequest.DefaultWebProxy = ClsProxy.Detection(TestProxy, "http://update.client-portal.example")
        Catch exc As Exception
        End Try

    End Sub

    'Création de la fonction connexion qui permet de vérifier des informations à savoir : 
    'la version de la base de registre ainsi que les informations générales
    Public Function Get_NumeroVersionGlobale() As Boolean

        ' Only a numeric reply such as "42" updates gVersion_Globale and returns True. OpenUrl's
        ' error texts never pass IsNumeric.
        Dim CodeRetour As String = OpenUrl(ServeurWeb & "version.php?numero_serie=" & Numero_Serie)

        If IsNumeric(CodeRetour) Then
            gVersion_Globale = CodeRetour
            Return True
        End If

        Return False

    End Function

    'Vérifie auprès du serveur que le numéro de série est habilité à utiliser le module
    Public Function Controle_Habilitation(ByVal Numero_Serie As String, ByVal NumeroModule As Integer) As Boolean

        Dim CodeRetour As String = OpenUrl(ServeurWeb & "habilitation.php?numero_serie=" & Numero_Serie & "&module=" & NumeroModule)

        ' The comparison is exact, so "OK" followed by a line break or spaces returns False.
        Return CodeRetour = "OK"

    End Function

    'Renvoie la liste des MAJ
    Public Function Get_Liste_Version_Fichier() As Boolean

        Try

            Dim strListMaj As String = OpenUrl(ServeurWeb & "liste_maj.php?numero_serie=" & Numero_Serie)

            ' OpenUrl marks its failures with the "Erreur Internet" text. In that case the
            ' existing Liste_MAJ.XML is left untouched and False is returned.
            If InStr(strListMaj, "Erreur Internet") <> 0 Then
                If Mode = "SILENT" Then
                    MAJNBEssais(-1) 'Pour ne pas relancer la Maj silencieuse
                End If
                Ecrit_Log(strListMaj)
                Return False
            End If

            ' The file is replaced only after a successful fetch. WriteLine adds a line break
            ' after the reply, and this is the file that RecupTailleFichiersATelecharger reads
            ' with ReadXml.
            If File.Exists(Application.StartupPath & "\Liste_MAJ.XML") Then File.Delete(Application.StartupPath & "\Liste_MAJ.XML")
            Dim sw As StreamWriter = System.IO.File.CreateText(Application.StartupPath & "\Liste_MAJ.XML")
            sw.WriteLine(strListMaj)
            sw.Flush()
            sw.Close()

            Return True

        Catch ex As Exception
            Ecrit_Log(ex.Message)
            Return False
        End Try

    End Function

End Module
