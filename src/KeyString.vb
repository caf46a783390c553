''' <summary>
''' One key entry of a cryption, as it is kept in ReadKeys.keyStrings and saved to the key file.
''' All values are hex text except Cryption, KeyLength (in bytes), Frequency and ProviderName.
''' </summary>
Public Class KeyString
    Public Cryption As String
    Public KeyLength As Integer
    Public CA As String
    Public ID As String
    Public ProviderIdent As String
    ''' <summary>The 2-hex type ident; the grid shows its name (ReadKeys.FindType).</summary>
    Public Type As String
    Public Index As String
    Public Key As String
    Public Frequency As String
    Public ProviderName As String
End Class
