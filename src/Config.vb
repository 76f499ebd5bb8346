' Reads and writes settings in the INI file named by CONFIG_FILE through the ANSI Win32 profile
' functions. Every method that writes first calls NoReadOnly so that a read-only attribute does
' not block the write. The string readers start with a fixed buffer and double it until the count
' returned by the API shows the text was not cut short. WriteKey stores "True" and "False" as "1"
' and "0", so ReadIntKey can read them back. Option Compare Text makes that test in
' IntStringFromBool case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Module Config
#Region "API Declares"
    ''' <summary>
    ''' The API functions write their results into the String buffers passed here, so callers must
    ''' pre-fill a buffer of the size they pass.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileSectionNames Lib "kernel32.dll" Alias "GetPrivateProfileSectionNamesA" (ByVal lpszReturnBuffer As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
#End Region

#Region "File Based Functions"

    Public Class KeyPair
        Public Key As String
        Public Value As String

        Sub New(ByVal KeyString As String, ByVal ValueString As String)
            Key = KeyString
            Value = ValueString
        End Sub
    End Class

    <DebuggerStepThrough()>
    Public Function Clear() As Boolean
        '
        ' Flush the .ini file by re-creating it empty
        '
        NoReadOnly()

        Try
            '
            ' Create and close .ini file
            '
            Dim objfile As System.IO.StreamWriter
            ' CreateText truncates an existing file to zero length. Any failure, such as a missing
            ' folder or denied access, is swallowed and reported as False.
            objfile = System.IO.File.CreateText(CONFIG_FILE)
            objfile.Close()
            Return True
        Catch
            Return False
        End Try

    End Function

    Public Function ReadSectionNames() As String()
        '
        ' Returns a list of all section names in the config file
        '
        Dim Sections As String = Nothing
        Dim RetAmount As Integer
        ' The names come back separated by null characters and end in a double null. When the
        ' buffer is too small, the API returns its size minus 2. For example, a return of 1022
        ' from 1024 characters grows the buffer to 2048 and reads again.
        Dim sBuf As Integer = 1024

        Do
            If Sections Is Nothing Then
                Sections = New String(" "c, sBuf)
            Else
                Sections += New String(" "c, Len(Sections))
            End If
            RetAmount = GetPrivateProfileSectionNames(Sections, Len(Sections), CONFIG_FILE)
        Loop While RetAmount = Sections.Length - 2

        ' Trailing nulls are trimmed before splitting. A file with no sections gives a count of 0,
        ' so the result is a one-element array holding an empty string.
        Sections = Sections.Substring(0, RetAmount).TrimEnd(New [Char]() {ChrW(0)})
        Return Sections.Split(New [Char]() {ChrW(0)})

    End Function

    Public Function ClearSection(ByVal Section As String) As Boolean

        NoReadOnly()

        ' An empty section body leaves the section header in place with no keys. The API returns 0
        ' on failure.
        If WritePrivateProfileSection(Section, "", CONFIG_FILE) = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ReadStringKey(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        '
        ' Reads values from the .ini file
        '
        Dim RetChars As Integer
        Dim RetVal As String = Nothing
        Dim sBuf As Integer = 512

        Do
            If RetVal Is Nothing Then
                RetVal = New String(" "c, sBuf)
            Else
                RetVal += New String(" "c, Len(RetVal))
            End If
            ' A value that does not fit comes back cut to the buffer's size less one, so the buffer
            ' doubles until it fits.
            RetChars = GetPrivateProfileString(Section, Key, DefaultValue, RetVal, Len(RetVal), CONFIG_FILE)
        Loop While RetChars = RetVal.Length - 1

        RetVal = RetVal.Substring(0, RetChars)
        ' A blank stored value is also replaced by DefaultValue, not only a missing key.
        If RetVal.Length = 0 Then
            RetVal = DefaultValue
        End If

        Return RetVal

    End Function

    <DebuggerStepThrough()>
    Public Function ReadFloatKey(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As Object = 0.0R, Optional ByVal Min As Object = Nothing, Optional ByVal Max As Object = Nothing)
        '
        ' Returns an float value with bounds checking
        '
        Dim RetVal

        ' The result stays the string that was read. A given Min or Max is compared late-bound,
        ' converting the text for the test. For example, with Min 0 and Max 10, a stored "12.5"
        ' yields DefaultValue.
        RetVal = ReadStringKey(Section, Key, DefaultValue)
        If (Not Min Is Nothing) And (RetVal < Min) Then
            RetVal = DefaultValue
        End If
        If (Not Max Is Nothing) And (RetVal > Max) Then
            RetVal = DefaultValue
        End If
        Return RetVal

    End Function

    <DebuggerStepThrough()>
    Public Function ReadIntKey(ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As Object = 0, Optional ByVal Min As Object = Nothing, Optional ByVal Max As Object = Nothing)
        '
        ' Returns an integer value with bounds checking
        '
        Dim RetVal

        ' GetPrivateProfileInt returns DefaultValue when the key is missing. An out-of-range
        ' result is then replaced the same way. For example, with Min 1 and Max 60, a stored 90
        ' yields DefaultValue.
        RetVal = GetPrivateProfileInt(Section, Key, DefaultValue, CONFIG_FILE)
        If (RetVal < Min) And (Not Min Is Nothing) Then
            RetVal = DefaultValue
        End If
        If (RetVal > Max) And (Not Max Is Nothing) Then
            RetVal = DefaultValue
        End If
        Return RetVal

    End Function

    Public Function WriteKey(ByVal Section As String, ByVal Key As String, ByVal Value As String) As Boolean
        '
        ' Writes values to the .ini file
        '
        NoReadOnly()

        ' A boolean passed as text is saved as "1" or "0". Any other value is written unchanged.
        If WritePrivateProfileString(Section, Key, IntStringFromBool(Value), CONFIG_FILE) = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    <DebuggerStepThrough()>
    Public Function ClearKey(ByVal Section As String, ByVal Key As String) As Boolean
        '
        ' Deletes the specified key from the .ini file
        '
        Dim Value As String = Nothing
        NoReadOnly()

        ' Passing Nothing as the value string hands the API a null pointer, which deletes the key
        ' instead of writing an empty value.
        If WritePrivateProfileString(Section, Key, Value, CONFIG_FILE) = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    <DebuggerStepThrough()>
    Private Sub NoReadOnly()
        '
        ' Make sure the config file does not have its Read-Only attribute set
        '
        If System.IO.File.Exists(CONFIG_FILE) = True Then
            ' Errors are swallowed here. A write that still cannot proceed reports failure through
            ' its own return value.
            Try
                If (System.IO.File.GetAttributes(CONFIG_FILE) And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                    ' Only the ReadOnly bit is cleared; the file's other attributes are kept.
                    System.IO.File.SetAttributes(CONFIG_FILE, System.IO.File.GetAttributes(CONFIG_FILE) And Not System.IO.FileAttributes.ReadOnly)
                End If
            Catch
            End Try
        End If

    End Sub

    <DebuggerStepThrough()>
    Private Function IntStringFromBool(ByVal BoolVal As String) As String
        '
        ' Returns 1 for "True" and 0 for "False"
        '
        If BoolVal = "True" Then
            Return "1"
        ElseIf BoolVal = "False" Then
            Return "0"
        Else
            Return BoolVal
        End If

    End Function

#End Region

End Module
