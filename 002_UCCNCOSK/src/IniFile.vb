''' <summary>
''' A settings file of [Section] lines, each followed by its Key=Value lines. Sections and keys are
''' found without regard to case and saved in the order they were read or added.
''' </summary>
Public Class IniFile

    Private ReadOnly Sections As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Reads a file. With Append False, what was held before is dropped first; with True, the
    ''' file's values are added to it and replace those under the same keys.
    ''' </summary>
    Public Sub Load(ByVal FileName As String, ByVal Append As Boolean)
        If Not Append Then Sections.Clear()
        Dim section As String = ""
        For Each line As String In IO.File.ReadAllLines(FileName)
            line = line.Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                section = line.Substring(1, line.Length - 2).Trim()
            ElseIf line.Contains("=") Then
                SetKeyValue(section, line.Substring(0, line.IndexOf("=")).Trim(), line.Substring(line.IndexOf("=") + 1).Trim())
            End If
        Next
    End Sub

    Public Sub Save(ByVal FileName As String)
        Using output As New IO.StreamWriter(FileName)
            For Each section As KeyValuePair(Of String, Dictionary(Of String, String)) In Sections
                output.WriteLine("[" & section.Key & "]")
                For Each pair As KeyValuePair(Of String, String) In section.Value
                    output.WriteLine(pair.Key & "=" & pair.Value)
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The value under Key in Section, or DefaultValue where there is none.
    ''' </summary>
    Public Function GetKeyValue(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim value As String = Nothing
        If Sections.ContainsKey(Section) AndAlso Sections(Section).TryGetValue(Key, value) Then Return value
        Return DefaultValue
    End Function

    Public Sub SetKeyValue(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        If Not Sections.ContainsKey(Section) Then Sections(Section) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Sections(Section)(Key) = Value
    End Sub

End Class
