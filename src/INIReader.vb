''' <summary>
''' This class reads and writes Windows-style INI files in managed code, because Windows' profile
''' functions are not to be had on every platform. Section and key names match without regard to
''' case, as in Windows INI files.
''' </summary>
Public Class INIReader
    Private mstrFile As String
    ''' <summary>
    ''' The file's lines are read once, and Write saves all of them, so that comments, blank lines
    ''' and other sections stay as they were.
    ''' </summary>
    Private mlstLines As New List(Of String)
    Private mstrSection As String

    ''' <summary>
    ''' The file need not exist yet; the first Write creates it.
    ''' </summary>
    Public Sub New(ByVal strFile As String)
        mstrFile = strFile

        If System.IO.File.Exists(strFile) Then
            mlstLines.AddRange(System.IO.File.ReadAllLines(strFile))
        End If
    End Sub

    ''' <summary>
    ''' This is the section that ReadString and Write use.
    ''' </summary>
    Public Property Section() As String
        Get
            Return mstrSection
        End Get
        Set(ByVal Value As String)
            mstrSection = Value
        End Set
    End Property

    ''' <summary>
    ''' A missing key or a value that is not a whole number gives the default.
    ''' </summary>
    Public Function ReadInteger(ByVal strSection As String, ByVal strKey As String, ByVal intDefault As Integer) As Integer
        Dim intValue As Integer
        Dim intInsert As Integer
        Dim intLine As Integer = FindKey(strSection, strKey, intInsert)

        If intLine >= 0 AndAlso Integer.TryParse(ValueOf(intLine), intValue) Then
            Return intValue
        End If

        Return intDefault
    End Function

    ''' <summary>
    ''' A missing key gives "".
    ''' </summary>
    Public Function ReadString(ByVal strKey As String) As String
        Dim intInsert As Integer
        Dim intLine As Integer = FindKey(mstrSection, strKey, intInsert)

        If intLine < 0 Then Return ""

        Return ValueOf(intLine)
    End Function

    ''' <summary>
    ''' The key is set in place, added after the section's last entry, or added with a new section
    ''' at the end, and the file is saved at once so that nothing is lost when the program ends.
    ''' </summary>
    Public Sub Write(ByVal strKey As String, ByVal strValue As String)
        Dim intInsert As Integer
        Dim intLine As Integer = FindKey(mstrSection, strKey, intInsert)

        If intLine >= 0 Then
            mlstLines(intLine) = strKey & "=" & strValue
        ElseIf intInsert >= 0 Then
            mlstLines.Insert(intInsert, strKey & "=" & strValue)
        Else
            mlstLines.Add("[" & mstrSection & "]")
            mlstLines.Add(strKey & "=" & strValue)
        End If

        System.IO.File.WriteAllLines(mstrFile, mlstLines.ToArray())
    End Sub

    ''' <summary>
    ''' This gives the key's line in the section, or -1 when it is missing. intInsert is set to the
    ''' line after the section's last non-blank line, or -1 when the section is missing, which is
    ''' where Write adds a new key.
    ''' </summary>
    Private Function FindKey(ByVal strSection As String, ByVal strKey As String, ByRef intInsert As Integer) As Integer
        Dim blnInSection As Boolean = False
        Dim strLine As String
        Dim intEquals As Integer

        intInsert = -1

        For intIdx As Integer = 0 To mlstLines.Count - 1
            strLine = mlstLines(intIdx).Trim()

            If strLine.StartsWith("[") Then
                blnInSection = String.Equals(strLine.Trim("["c, "]"c).Trim(), strSection, StringComparison.OrdinalIgnoreCase)
                If blnInSection Then intInsert = intIdx + 1
            ElseIf blnInSection AndAlso strLine.Length > 0 Then
                intInsert = intIdx + 1
                intEquals = strLine.IndexOf("="c)

                If intEquals > 0 AndAlso _
                    String.Equals(strLine.Substring(0, intEquals).Trim(), strKey, StringComparison.OrdinalIgnoreCase) Then
                    Return intIdx
                End If
            End If
        Next

        Return -1
    End Function

    Private Function ValueOf(ByVal intLine As Integer) As String
        Dim strLine As String = mlstLines(intLine)

        Return strLine.Substring(strLine.IndexOf("="c) + 1).Trim()
    End Function
End Class
