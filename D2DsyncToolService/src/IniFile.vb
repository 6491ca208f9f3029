''' <summary>
''' Plain INI text: [Section] lines, then key=value lines. Sections and keys keep the order in which
''' they were loaded or added, and Save writes all of them back.
''' </summary>
Public Class IniFile
    Private ReadOnly m_sections As New List(Of IniSection)

    ''' <summary>
    ''' Reads the file; with merge False the sections already held are dropped first.
    ''' </summary>
    Public Sub Load(ByVal sFileName As String, ByVal bMerge As Boolean)
        If Not bMerge Then m_sections.Clear()
        Dim section As IniSection = Nothing
        For Each sLine As String In System.IO.File.ReadAllLines(sFileName)
            Dim sText As String = Trim(sLine)
            If sText = "" OrElse sText.StartsWith(";") Then Continue For
            If sText.StartsWith("[") AndAlso sText.EndsWith("]") Then
                section = AddSection(sText.Substring(1, sText.Length - 2).Trim())
            ElseIf section IsNot Nothing Then
                Dim iEquals As Integer = sText.IndexOf("="c)
                If iEquals > 0 Then
                    section.AddKey(sText.Substring(0, iEquals).Trim()).Value = sText.Substring(iEquals + 1).Trim()
                Else
                    section.AddKey(sText)
                End If
            End If
        Next
    End Sub

    Public Sub Save(ByVal sFileName As String)
        Dim oWriter As New System.IO.StreamWriter(sFileName, False)
        Try
            For Each section As IniSection In m_sections
                oWriter.WriteLine("[" & section.Name & "]")
                For Each key As IniKey In section.Keys
                    oWriter.WriteLine(key.Name & "=" & key.Value)
                Next
                oWriter.WriteLine()
            Next
        Finally
            oWriter.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the section of that name, adding it when there is none.
    ''' </summary>
    Public Function AddSection(ByVal sSection As String) As IniSection
        Dim section As IniSection = FindSection(sSection)
        If section Is Nothing Then
            section = New IniSection(sSection)
            m_sections.Add(section)
        End If
        Return section
    End Function

    ''' <summary>
    ''' Nothing when the section or the key is missing.
    ''' </summary>
    Public Function GetKeyValue(ByVal sSection As String, ByVal sKey As String) As String
        Dim section As IniSection = FindSection(sSection)
        If section Is Nothing Then Return Nothing
        Dim key As IniKey = section.FindKey(sKey)
        If key Is Nothing Then Return Nothing
        Return key.Value
    End Function

    Private Function FindSection(ByVal sSection As String) As IniSection
        Return m_sections.Find(Function(s) String.Equals(s.Name, sSection, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Class IniSection
        Public ReadOnly Name As String
        Friend ReadOnly Keys As New List(Of IniKey)

        Friend Sub New(ByVal sName As String)
            Name = sName
        End Sub

        ''' <summary>
        ''' Returns the key of that name, adding it with an empty value when there is none.
        ''' </summary>
        Public Function AddKey(ByVal sKey As String) As IniKey
            Dim key As IniKey = FindKey(sKey)
            If key Is Nothing Then
                key = New IniKey(sKey)
                Keys.Add(key)
            End If
            Return key
        End Function

        Friend Function FindKey(ByVal sKey As String) As IniKey
            Return Keys.Find(Function(k) String.Equals(k.Name, sKey, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class IniKey
        Public ReadOnly Name As String
        Public Value As String = ""

        Friend Sub New(ByVal sName As String)
            Name = sName
        End Sub
    End Class
End Class
