Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Threading.Tasks

' The tests share the program's folder, its files and its module variables: one test at a time.
<Assembly: Xunit.v3.Parallelization(Mode:=Xunit.Sdk.ParallelMode.None)>
<Assembly: AssemblyFixture(GetType(Tests.FilDesFenetres))>

' Windows Forms under Mono hands every BackgroundWorker report to the thread that made its first window, for the
' whole process: the tests make every window on this one thread, started before them and kept until they end.
Public Class FilDesFenetres
    Private Shared ReadOnly Taches As New BlockingCollection(Of Task)

    Public Sub New()
        Dim fil As New Thread(Sub()
                                  SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                  For Each tache As Task In Taches.GetConsumingEnumerable()
                                      tache.RunSynchronously()
                                  Next
                              End Sub) With {.IsBackground = True}
        fil.Start()
    End Sub

    ' Starts the function on the windows' thread.
    Public Shared Function Lancer(Of T)(ByVal fonction As Func(Of T)) As Task(Of T)
        Dim tache As New Task(Of T)(fonction)
        Taches.Add(tache)
        Return tache
    End Function
End Class

' What the tests share: the program's folder (the tests' own), the windows that Main opens and child processes.
Friend Module Aide

    Friend ReadOnly Dossier As String = Application.StartupPath

    Friend Function Fichier(ByVal nom As String) As String
        Return Path.Combine(Dossier, nom)
    End Function

    ' Writes bpeuro.ini beside the program, with these lines.
    Friend Sub EcrireBpeuro(ByVal ParamArray lignes() As String)
        File.WriteAllLines(Fichier("bpeuro.ini"), lignes)
    End Sub

    Friend Function PortLibre() As Integer
        Dim ecoute As New TcpListener(IPAddress.Loopback, 0)
        ecoute.Start()
        PortLibre = CType(ecoute.LocalEndpoint, IPEndPoint).Port
        ecoute.Stop()
    End Function

    ' Waits for the condition, 60 seconds at most.
    Friend Sub Attendre(ByVal condition As Func(Of Boolean))
        Dim limite As Date = Date.Now.AddSeconds(60)
        Do Until condition()
            If Date.Now > limite Then Throw New TimeoutException()
            Thread.Sleep(100)
        Loop
    End Sub

    ' Runs the function on the window's own thread.
    Friend Function Sur(Of T)(ByVal controle As Control, ByVal fonction As Func(Of T)) As T
        Return CType(controle.Invoke(fonction), T)
    End Function

    ' The visible window of that type, once its thread has loaded it.
    Friend Function Fenetre(Of T As Form)() As T
        Dim trouvee As T = Nothing
        Attendre(Function()
                     trouvee = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                     Return trouvee IsNot Nothing
                 End Function)
        Sur(trouvee, Function() trouvee.Visible)
        Return trouvee
    End Function

    ' Main as a user starts it, without argument, on the windows' thread: surAccueil gets the welcome window, then
    ' "Lancer la mise à jour >>" is clicked; once the update window has run, surMiseAJour gets it, then its tray
    ' item "Annuler le téléchargement" closes it. Returns the update window's end message.
    Friend Function LanceMain(Optional ByVal surAccueil As Action(Of FrmAccueil) = Nothing, Optional ByVal surMiseAJour As Action(Of FrmMiseAJour) = Nothing) As String
        clsDonneesUtilisateurAAfficherFrmMiseAJour.TextLblMessageFin = ""
        Interruption_Utilisateur = False
        Dim fin As Task(Of Boolean) = FilDesFenetres.Lancer(Function()
                                                               DiversTurboUpdate.Main(New String() {})
                                                               Return True
                                                           End Function)
        Dim accueil As FrmAccueil = Fenetre(Of FrmAccueil)()
        If surAccueil IsNot Nothing Then surAccueil(accueil)
        accueil.Invoke(New Action(AddressOf accueil.BtnSuivant.PerformClick))
        Dim maj As FrmMiseAJour = Fenetre(Of FrmMiseAJour)()
        Dim message As String = ""
        Attendre(Function()
                     message = Sur(maj, Function() maj.LblFinMessage.Text)
                     Return message <> "" AndAlso Not maj.BgwReception.IsBusy
                 End Function)
        If surMiseAJour IsNot Nothing Then surMiseAJour(maj)
        maj.Invoke(New Action(AddressOf maj.AnnulerTelechargement.PerformClick))
        Assert.True(fin.Wait(60000))
        Interruption_Utilisateur = False
        Return message
    End Function

    ' MiseAJour.exe beside the tests, run by mono as a child process.
    Friend Function LanceProgramme(ByVal ParamArray arguments() As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", "MiseAJour.exe " & String.Join(" ", arguments)) With {.WorkingDirectory = Dossier, .UseShellExecute = False})
    End Function

    ' Waits for the child process to end by itself; kills it when it doesn't.
    Friend Function FinitSeul(ByVal processus As Process) As Boolean
        Using processus
            FinitSeul = processus.WaitForExit(60000)
            If Not FinitSeul Then processus.Kill()
        End Using
    End Function

End Module
