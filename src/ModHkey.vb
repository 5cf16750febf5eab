''' <summary>
''' Reads and writes single registry values through the ANSI advapi32 registry calls. QueryValue
''' opens a key for reading, hands the handle to QueryValueEx, which first asks for the value's type
''' and size and then reads it as a string or a 32-bit number, and closes the handle. SetValue opens
''' or creates the key for writing, hands it to SetValueEx, which picks the string or number call
''' from the type it is given, and closes it. Every handle is opened and closed within one call, so
''' no state is kept between calls.
''' </summary>
Friend Module ModHkey
	' ***************************************************
	' * NOM                :         ModHkey
	' * FONCTION           :         Manipulation des hkey
	'--------------------------------------------------------

    ' Declare de la constante
    Public Const REG_SZ As Integer = 1                  ' Unicode nul terminated string
    Public Const REG_DWORD As Integer = 4               ' 32-bit number

    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003

    Public Const ERROR_NONE As Short = 0
    Public Const ERROR_BADDB As Short = 1
    Public Const ERROR_BADKEY As Short = 2
    Public Const ERROR_CANTOPEN As Short = 3
    Public Const ERROR_CANTREAD As Short = 4
    Public Const ERROR_CANTWRITE As Short = 5
    Public Const ERROR_OUTOFMEMORY As Short = 6
    Public Const ERROR_ARENA_TRASHED As Short = 7
    Public Const ERROR_ACCESS_DENIED As Short = 8
    Public Const ERROR_INVALID_PARAMETERS As Short = 87
    Public Const ERROR_NO_MORE_ITEMS As Short = 259

    Public Const KEY_QUERY_VALUE As Integer = &H1
    Public Const KEY_SET_VALUE As Integer = &H2
    Public Const KEY_ALL_ACCESS As Integer = &H3F

    Public Const REG_OPTION_NON_VOLATILE As Short = 0

    Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
    Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    ''' <summary>
    ''' Three declarations of the same RegQueryValueExA entry point, differing only in how lpData is
    ''' passed: a string buffer, a 32-bit number by reference, or a zero pointer that asks only for
    ''' the type and size.
    ''' </summary>
    Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer
    Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As Integer, ByRef lpcbData As Integer) As Integer
    Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpValue As String, ByVal cbData As Integer) As Integer
    Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpValue As Integer, ByVal cbData As Integer) As Integer

    'fonction générale de stockage en registre
    Public Function SetValueEx(ByVal hKey As Integer, ByRef sValueName As String, ByRef lType As Integer, ByRef vValue As Object) As Integer
        Dim lValue As Integer
        Dim sValue As String
        ' Only REG_SZ and REG_DWORD match a Case; for any other type nothing is written and the
        ' function returns its default 0.
        Select Case lType
            Case REG_SZ
                ' The terminating nul is added and counted in cbData, so for "abc" four bytes are
                ' written.
                sValue = vValue & Chr(0)
                SetValueEx = RegSetValueExString(hKey, sValueName, 0, lType, sValue, Len(sValue))
            Case REG_DWORD
                lValue = vValue
                SetValueEx = RegSetValueExLong(hKey, sValueName, 0, lType, lValue, 4)
        End Select
    End Function

    Public Function QueryValueEx(ByVal lhKey As Integer, ByVal szValueName As String, ByRef vValue As Object) As Integer
        Dim cch As Integer
        Dim lrc As Integer
        Dim lType As Integer
        Dim lValue As Integer
        Dim sValue As String

        ' Any runtime error, including the one raised below when the size query fails, jumps to
        ' the handler, which resumes at the exit and returns whatever lrc holds.
        On Error GoTo QueryValueExError

        ' Determine the size and type of data to be read
        lrc = RegQueryValueExNULL(lhKey, szValueName, 0, lType, 0, cch)
        If lrc <> ERROR_NONE Then Error 5
        Select Case lType
            Case REG_SZ
                ' For strings 
                sValue = New String(Chr(0), cch)
                ' The API fills the string buffer in place through the Declare string marshaling,
                ' and cch comes back as the byte count including the nul.
                lrc = RegQueryValueExString(lhKey, szValueName, 0, lType, sValue, cch)
                If lrc = ERROR_NONE Then
                    ' cch counts the terminating nul, so a stored "abc" gives cch 4 and Left keeps
                    ' three characters.
                    vValue = Left(sValue, cch - 1)
                Else
                    vValue = Nothing
                End If
            Case REG_DWORD
                lrc = RegQueryValueExLong(lhKey, szValueName, 0, lType, lValue, cch)
                If lrc = ERROR_NONE Then
                    vValue = lValue
                End If
            ' These types leave vValue untouched and return the lrc of the size query, which is
            ' ERROR_NONE at this point.
            Case 2, 3
                ' not supported

            Case Else
                ' Any other type returns -1, which callers can tell apart from a successful read.
                lrc = -1
        End Select
QueryValueExExit:
        QueryValueEx = lrc
        Exit Function
QueryValueExError:
        Resume QueryValueExExit

    End Function

    Public Function QueryValue(ByRef Where As Integer, ByRef sKeyName As String, ByRef sValueName As String) As Object
        Dim hKey As Integer
        Dim rc As Integer
        Dim vValue As Object

        ' vValue starts as Nothing and QueryValueEx assigns it only on a successful read, so a
        ' missing key, a missing value or an unsupported type returns Nothing.
        vValue = Nothing
        rc = RegOpenKeyEx(Where, sKeyName, 0, KEY_QUERY_VALUE, hKey)
        rc = QueryValueEx(hKey, sValueName, vValue)
        RegCloseKey(hKey)

        QueryValue = vValue
    End Function

    Public Sub SetValue(ByRef Where As Integer, ByRef sKeyName As String, ByRef sValueName As String, ByRef lType As Integer, ByRef vValue As Object)
        Dim hKey As Integer
        Dim lResult As Integer
        ' RegCreateKeyEx opens the key if it exists and creates it otherwise, non-volatile so it
        ' persists across restarts, with write access only.
        lResult = RegCreateKeyEx(Where, sKeyName, 0, CStr(0), REG_OPTION_NON_VOLATILE, KEY_SET_VALUE, 0, hKey, 0)
        lResult = SetValueEx(hKey, sValueName, lType, vValue)
        RegCloseKey(hKey)
    End Sub
End Module
