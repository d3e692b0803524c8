''' <summary>
''' Two access modes, BatchInput being 0 and so the default of a new Scanner, plus one scanner's
''' stored settings.
''' </summary>
Public Enum EServiceAccess
    WebService = 1
    BatchInput = 0
End Enum

Public Structure Scanner
    Public ScannerId As String
    Public WebService As String
    Public BatchInputConfigPath As String
    Public SapAccessConfigPath As String
    Public Access As EServiceAccess
    Public IpAddress As String
    Public Port As String
End Structure
