Imports System.IO
Imports System.Resources

Module Logo

    ''' <summary>
    ''' These are set by gestionLogo. Any that cannot be loaded stay Nothing, because errors there
    ''' are swallowed.
    ''' </summary>
    Public IconeSuiteEntreprise As Icon = Nothing
    Public LogoSuiteEntreprise As Image = Nothing
    Public LogoBandeau As Image = Nothing
    Public LogoLancement As Image = Nothing
    Public gintLogoPackage As Integer = 0
    Public gstrAdresseWeb As String = ""

    ''' <summary>
    ''' Initialise les logos dynamiquement
    ''' </summary>
    Public Sub gestionLogo()

        Try

            ' Runs first so that gintLogoPackage is current when the names below are chosen.
            LireFichierIniLogo() 'mise à jour de l'adresse Web

            ' Reads the file-based resource set named "images" from the application folder.
            Dim ResourceBase As ResourceManager = ResourceManager.CreateFileBasedResourceManager("images", Application.StartupPath, Nothing)

            Dim strIcone, strLogo, strLogoLancement, strNomBandeau As String
            strIcone = Nothing
            strLogo = Nothing
            strLogoLancement = Nothing
            strNomBandeau = Nothing

            ' Package numbers 0 to 9 are zero-padded to two digits: 7 gives Icone0732,
            ' accueil_logo_07, _accueil_logo_07 and bandeau_07. 12 gives Icone1232 and so on.
            ' Negative values, including the -1 default, use the 00 set.
            Select Case gintLogoPackage
                Case 0 To 9
                    strIcone = "Icone0" & gintLogoPackage.ToString & "32"
                    strLogo = "accueil_logo_0" & gintLogoPackage.ToString()
                    strLogoLancement = "_accueil_logo_0" & gintLogoPackage.ToString
                    strNomBandeau = "bandeau_0" & gintLogoPackage.ToString
                Case Is >= 10
                    strIcone = "Icone" & gintLogoPackage.ToString & "32"
                    strLogo = "accueil_logo_" & gintLogoPackage.ToString()
                    strLogoLancement = "_accueil_logo_" & gintLogoPackage.ToString
                    strNomBandeau = "bandeau_" & gintLogoPackage.ToString
                Case Else
                    strIcone = "Icone0032"
                    strLogo = "accueil_logo_00"
                    strLogoLancement = "_accueil_logo_00"
                    strNomBandeau = "bandeau_00"
            End Select

            IconeSuiteEntreprise = CType(ResourceBase.GetObject(strIcone), Icon)
            LogoSuiteEntreprise = CType(ResourceBase.GetObject(strLogo), Image)
            LogoLancement = CType(ResourceBase.GetObject(strLogoLancement), Image)
            LogoBandeau = CType(ResourceBase.GetObject(strNomBandeau), Image)

        Catch ex As Exception
        End Try

    End Sub

    Public Sub LireFichierIniLogo()

        Dim strFichierIni As String = System.IO.Path.Combine(Application.StartupPath, "logo.ini")

        If File.Exists(strFichierIni) Then
            ' The key falls back to -1 when it is absent, which gestionLogo maps to the 00 images.
            gintLogoPackage = LireFichierINI(strFichierIni, "LOGO", "Logo", "-1")
            gstrAdresseWeb = LireFichierINI(strFichierIni, "LOGO", "AdresseWeb", "")
        Else
            ' A missing logo.ini gives the same -1 package. The address is set to "-1", a marker
            ' that the check below replaces.
            gintLogoPackage = -1
            gstrAdresseWeb = "-1"
        End If

        ' --- Vérification que l'adresse web téléchargée est valide
        If gstrAdresseWeb = "" OrElse gstrAdresseWeb = "-1" Then
            gstrAdresseWeb = "http://www.client-portal.example"
        End If

    End Sub

End Module
