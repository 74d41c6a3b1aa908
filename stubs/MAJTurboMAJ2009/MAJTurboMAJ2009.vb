' Stand-in for MAJTurboMAJ2009.exe, the maker's self-update helper, which can't be had; MiseAJour.exe embeds it.
' Usage: MAJTurboMAJ2009 <version>. Moves each file that Liste_MAJ.XML beside it marks Module_MiseAjour2 from
' TurboUpdate\<version>\ into its own folder, over the old one.
Imports System.Data
Imports System.IO

Module MAJTurboMAJ2009

    Sub Main(ByVal args() As String)
        ' Its folder, from the path it was started by, a backslash read as a folder separator as on Windows.
        Dim dossier As String = Path.GetDirectoryName(Path.GetFullPath(Environment.GetCommandLineArgs()(0).Replace("\"c, Path.DirectorySeparatorChar)))
        Dim liste As New DataSet
        liste.ReadXml(Path.Combine(dossier, "Liste_MAJ.XML"))
        If liste.Tables.Count = 0 Then Return
        For Each ligne As DataRow In liste.Tables(0).Rows
            Dim source As String = Path.Combine(Path.Combine(dossier, "TurboUpdate", args(0)), CStr(ligne("Nom")))
            If CStr(ligne("MAJ")) <> "Module_MiseAjour2" OrElse Not File.Exists(source) Then Continue For
            Dim cible As String = Path.Combine(dossier, CStr(ligne("Nom")))
            ' TurboUpdate ends just after starting this helper: its file may stay in use for a moment.
            For essai As Integer = 1 To 20
                Try
                    File.Delete(cible)
                    File.Move(source, cible)
                    Exit For
                Catch ex As IOException When essai < 20
                    Threading.Thread.Sleep(500)
                End Try
            Next
        Next
    End Sub

End Module
