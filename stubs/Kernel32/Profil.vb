' Stand-in for the profile functions of Windows' kernel32.dll, GetPrivateProfileString and
' WritePrivateProfileString, which can't be had here: they read and write the ini file itself.
' Sections and keys are found without regard to case.
Imports System.IO
Imports System.Text

Namespace Kernel32

    Public Module Profil

        ' Copies the key's value, else the default, into lpReturnedString (at most nSize - 1 characters) and returns its length.
        Public Function GetPrivateProfileString(ByVal lpApplicationName As String,
                                                ByVal lpKeyName As String,
                                                ByVal lpDefault As String,
                                                ByVal lpReturnedString As StringBuilder,
                                                ByVal nSize As Int32,
                                                ByVal lpFileName As String) As Int32
            Dim valeur As String = If(lpDefault, "")
            If File.Exists(lpFileName) Then
                Dim lignes As New List(Of String)(File.ReadAllLines(lpFileName, Encoding.Default))
                Dim ligne As Integer = ChercherCle(lignes, lpApplicationName, lpKeyName, Nothing)
                If ligne >= 0 Then valeur = lignes(ligne).Substring(lignes(ligne).IndexOf("="c) + 1).Trim()
            End If
            If valeur.Length > nSize - 1 Then valeur = valeur.Substring(0, Math.Max(0, nSize - 1))
            lpReturnedString.Length = 0
            lpReturnedString.Append(valeur)
            Return valeur.Length
        End Function

        ' Sets the key's value, creating the file, the section or the key, and keeps every other line.
        Public Function WritePrivateProfileString(ByVal lpApplicationName As String,
                                                  ByVal lpKeyName As String,
                                                  ByVal lpString As String,
                                                  ByVal lpFileName As String) As Long
            Dim lignes As New List(Of String)
            If File.Exists(lpFileName) Then lignes.AddRange(File.ReadAllLines(lpFileName, Encoding.Default))
            Dim finSection As Integer
            Dim ligne As Integer = ChercherCle(lignes, lpApplicationName, lpKeyName, finSection)
            Dim nouvelle As String = lpKeyName & "=" & lpString
            If ligne >= 0 Then
                lignes(ligne) = nouvelle
            ElseIf finSection >= 0 Then
                lignes.Insert(finSection, nouvelle)
            Else
                lignes.Add("[" & lpApplicationName & "]")
                lignes.Add(nouvelle)
            End If
            ' Written without a byte order mark, as Windows writes it.
            File.WriteAllBytes(lpFileName, Encoding.Default.GetBytes(String.Join(Environment.NewLine, lignes) & Environment.NewLine))
            Return 1
        End Function

        ' The index of the key's line in the section, or -1; finSection receives the index after the section's
        ' last line that is not blank, or -1 when there is no such section.
        Private Function ChercherCle(ByVal lignes As List(Of String), ByVal section As String, ByVal cle As String, ByRef finSection As Integer) As Integer
            Dim dansSection As Boolean = False
            finSection = -1
            For i As Integer = 0 To lignes.Count - 1
                Dim ligne As String = lignes(i).Trim()
                If ligne.StartsWith("[") Then
                    If dansSection Then Return -1
                    dansSection = String.Equals(ligne.Trim("["c, "]"c).Trim(), section, StringComparison.OrdinalIgnoreCase)
                    If dansSection Then finSection = i + 1
                ElseIf dansSection AndAlso ligne <> "" Then
                    finSection = i + 1
                    Dim egal As Integer = ligne.IndexOf("="c)
                    If egal > 0 AndAlso String.Equals(ligne.Substring(0, egal).Trim(), cle, StringComparison.OrdinalIgnoreCase) Then Return i
                End If
            Next
            Return -1
        End Function

    End Module

End Namespace
