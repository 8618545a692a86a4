''' <summary>
''' Plain data record for one server: name, port, recorder path, active flag, line count and offset,
''' with no behaviour.
''' </summary>
Public Structure NASTAVENISERVER

    Public NrLines As Long
    Public serverName As String
    Public serverPort As Long
    Public RecorderPath As String
    Public isActive As Boolean
    Public Offset As Integer

End Structure
