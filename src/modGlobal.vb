Imports SolidWorks.Interop.sldworks

''' <summary>
''' The add-in's shared state, and the INI file access that CreateStamp.ini goes through.
''' </summary>
Public Module modGlobal

    ''' <summary>CreateStamp.ini values read by CreateStampForm; "ERR" where a key is missing.</summary>
    Public G_INI_CREATESTAMP_LIST As String
    Public G_INI_CREATESTAMP_COMBOTEXT1 As String
    Public G_INI_CREATESTAMP_COMBOTEXT2 As String
    Public G_INI_CREATESTAMP_COMBOTEXT3 As String
    Public G_INI_CREATESTAMP_COMBOTEXT4 As String
    Public G_INI_CREATESTAMP_FONTTEXT As String
    Public G_INI_CREATESTAMP_LINE As String
    Public G_INI_CREATESTAMP_TAB As String
    Public G_INI_CREATESTAMP_MONOCHROME As String
    Public G_INI_CREATESTAMP_X As String
    Public G_INI_CREATESTAMP_Y As String
    Public G_INI_CREATESTAMP_ONSCREEN As String
    ''' <summary>User sheet sizes, each "width*height,name" in millimetres.</summary>
    Public G_INI_PUSERSIZE() As String

    ''' <summary>SolidWorks's major revision, e.g. 32.</summary>
    Public G_SWVER As Integer
    Public iSldWorks As SldWorks
    ''' <summary>1 when this add-in adds the shared licence menu, 0 when another tool already has.</summary>
    Public g_AddinMenuSW As Integer

    ''' <summary>
    ''' Reads a key of a section of an INI file. Returns "ERR" when the file, the section or the key
    ''' is missing.
    ''' </summary>
    Public Function fncSysIniRead(ByVal strSection As String, ByVal strKey As String, ByVal strFile As String) As String
        If Not IO.File.Exists(strFile) Then Return "ERR"
        Dim inSection As Boolean = False
        For Each strLine As String In IO.File.ReadAllLines(strFile, Text.Encoding.UTF8)
            If IsIniSection(strLine) Then
                inSection = IsIniSection(strLine, strSection)
            ElseIf inSection AndAlso IsIniKey(strLine, strKey) Then
                Return strLine.Substring(strLine.IndexOf("=") + 1).Trim()
            End If
        Next
        Return "ERR"
    End Function

    ''' <summary>
    ''' Writes a key of a section of an INI file, replacing the key where it is, and creating the file
    ''' and the section as needed.
    ''' </summary>
    Public Sub fncWriteValueString(ByVal strSection As String, ByVal strKey As String, ByVal strValue As String, ByVal strFile As String)
        Dim lines As New List(Of String)
        If IO.File.Exists(strFile) Then lines.AddRange(IO.File.ReadAllLines(strFile, Text.Encoding.UTF8))
        Dim strNewLine As String = strKey & "=" & strValue
        Dim inSection As Boolean = False
        Dim sectionEnd As Integer = -1       ' the line after the section's last entry
        For i As Integer = 0 To lines.Count - 1
            If IsIniSection(lines(i)) Then
                inSection = IsIniSection(lines(i), strSection)
                If inSection Then sectionEnd = i + 1
            ElseIf inSection AndAlso IsIniKey(lines(i), strKey) Then
                lines(i) = strNewLine
                IO.File.WriteAllLines(strFile, lines, Text.Encoding.UTF8)
                Return
            ElseIf inSection AndAlso lines(i).Trim() <> "" Then
                sectionEnd = i + 1
            End If
        Next
        If sectionEnd < 0 Then
            lines.Add("[" & strSection & "]")
            lines.Add(strNewLine)
        Else
            lines.Insert(sectionEnd, strNewLine)
        End If
        IO.File.WriteAllLines(strFile, lines, Text.Encoding.UTF8)
    End Sub

    ''' <summary>Whether the line is a section header, and with strSection, that section's.</summary>
    Private Function IsIniSection(ByVal strLine As String, Optional ByVal strSection As String = Nothing) As Boolean
        strLine = strLine.Trim()
        If Not (strLine.StartsWith("[") AndAlso strLine.EndsWith("]")) Then Return False
        Return strSection Is Nothing OrElse String.Equals(strLine.Trim("["c, "]"c).Trim(), strSection, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function IsIniKey(ByVal strLine As String, ByVal strKey As String) As Boolean
        Dim pos As Integer = strLine.IndexOf("=")
        Return pos > 0 AndAlso String.Equals(strLine.Substring(0, pos).Trim(), strKey, StringComparison.OrdinalIgnoreCase)
    End Function
End Module

''' <summary>The SolidWorks that the add-in is connected to.</summary>
Public Module Ckit
    Public swApplication As SldWorks
End Module
