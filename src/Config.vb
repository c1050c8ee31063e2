Imports System.IO

''' <summary>
''' The program's settings file: one Name=Value line per option. Initialize reads it, GetOption and
''' SetOption work on the values in memory, and Store writes them all back to the same file.
''' </summary>
Public Module Config

    Private FilePath As String
    Private Options As New Dictionary(Of String, String)

    Public Sub Initialize(ByVal fileName As String)
        FilePath = fileName
        Options.Clear()
        For Each Line As String In File.ReadAllLines(fileName)
            Dim Split As Integer = Line.IndexOf("="c)
            If Split > 0 Then Options(Line.Substring(0, Split).Trim()) = Line.Substring(Split + 1).Trim()
        Next
    End Sub

    Public Function GetOption(ByVal name As String) As String
        Dim Value As String = Nothing
        Options.TryGetValue(name, Value)
        Return Value
    End Function

    Public Sub SetOption(ByVal name As String, ByVal value As String)
        Options(name) = value
    End Sub

    Public Sub Store()
        Dim Lines As New List(Of String)
        For Each Item As KeyValuePair(Of String, String) In Options
            Lines.Add(Item.Key & "=" & Item.Value)
        Next
        File.WriteAllLines(FilePath, Lines)
    End Sub

End Module
