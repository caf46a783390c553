''' <summary>
''' The key entries of every cryption, and the tables of cryptions and key types that the grid
''' and the text layout read.
''' </summary>
Public Module ReadKeys

    Public keyStrings As New List(Of KeyString)
    Public currentCryption As String
    Public Const Unknown As String = "Unknown"

    ' Name, CA byte, one-letter symbol and the idents of its key types.
    Private ReadOnly cryptionTable(,) As String = { _
        {"Seca", "01", "S", "00 01"}, _
        {"Viaccess", "05", "V", "00"}, _
        {"Irdeto", "06", "I", "00"}, _
        {"Conax", "0B", "C", "00 02"}, _
        {"Cryptoworks", "0D", "W", "00 01"}, _
        {"Nagra", "18", "N", "00 02"}, _
        {My.Resources.BISS, "26", "B", "00"}}

    ' Ident, name shown in the Type column, key length in bytes.
    Private ReadOnly typeTable(,) As String = { _
        {"00", "Key", "8"}, _
        {"01", "Key16", "16"}, _
        {"02", "RSA", "64"}}

    Public ReadOnly cryptions() As String = { _
        cryptionTable(0, 0), cryptionTable(1, 0), cryptionTable(2, 0), cryptionTable(3, 0), _
        cryptionTable(4, 0), cryptionTable(5, 0), cryptionTable(6, 0), Unknown}

    ''' <summary>Looks column findColumn of a table up by the value in column byColumn.</summary>
    Private Function FindIn(ByVal table(,) As String, ByVal value As String, ByVal byColumn As Integer, ByVal findColumn As Integer) As String
        For row As Integer = 0 To table.GetUpperBound(0)
            If String.Equals(table(row, byColumn), value, StringComparison.OrdinalIgnoreCase) Then Return table(row, findColumn)
        Next
        Return Nothing
    End Function

    Public Function FindCryption(ByVal CA As String) As String
        Return If(FindIn(cryptionTable, CA, 1, 0), Unknown)
    End Function

    Public Function FindCryptionWithChar(ByVal symbol As String) As String
        Return If(FindIn(cryptionTable, symbol, 2, 0), Unknown)
    End Function

    Public Function FindCryptSymbol(ByVal cryption As String) As String
        Return FindIn(cryptionTable, cryption, 0, 2)
    End Function

    ''' <summary>The CA byte of a cryption.</summary>
    Public Function FindCA(ByVal cryption As String) As String
        Return FindIn(cryptionTable, cryption, 0, 1)
    End Function

    ''' <summary>The key type idents of a cryption, the first being its usual one.</summary>
    Public Function FindKeyTypes(ByVal cryption As String) As String()
        Return Split(FindIn(cryptionTable, cryption, 0, 3))
    End Function

    ''' <summary>The text shown in the read-only Type column.</summary>
    Public Function FindType(ByVal type As String) As String
        Return If(FindIn(typeTable, type, 0, 1), type)
    End Function

    Public Function FindKeyIdent(ByVal typeName As String) As String
        Return If(FindIn(typeTable, typeName, 1, 0), typeName)
    End Function

    ''' <summary>The key length in bytes of a type ident, 0 when the type is unknown.</summary>
    Public Function FindLength(ByVal type As String) As Integer
        Return CInt(Val(FindIn(typeTable, type, 0, 2)))
    End Function

    Public Function possibleKey(ByVal cryption As String, ByVal type As Byte) As Boolean
        Return Array.IndexOf(FindKeyTypes(cryption), type.ToString("X2")) > -1
    End Function

End Module
