''' <summary>
''' Reads and writes INI values through the Windows private-profile API. ReadIni and WriteIni take
''' any file path, SalvarParametro always targets ArquivoConfiguracao in the startup folder, and
''' CheckFile picks between a folder and its VirtualStore redirect.
''' </summary>
Public Module ArquivoIni

    Public ArquivoConfiguracao As String = Application.StartupPath & "\autoclique.ini"

    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Public Sub WriteIni(iniFileName As String, Section As String, ParamName As String, ParamVal As String)
        WritePrivateProfileString(Section, ParamName, ParamVal, iniFileName)
    End Sub

    Public Function ReadIni(IniFileName As String, Section As String, ParamName As String, ParamDefault As String) As String
        Dim L As Long
        Dim Temp As String

        ' The API copies at most nSize-1 characters plus a terminating null, so values longer than
        ' 1023 characters come back cut short.
        Temp = Space(1024)
        ' L is the count of characters copied, not counting the null; for a missing key it is the
        ' length of ParamDefault.
        L = GetPrivateProfileString(Section, ParamName, ParamDefault, Temp, Len(Temp), IniFileName)
        ReadIni = Left(Temp, CInt(L))
    End Function

    Public Function CheckFile(FilePath As String, FileName As String) As String
        Dim CaminhoWindows As String = ""
        Dim CaminhoWindowsVirtualStore As String = ""

        If FilePath.EndsWith("\") Then

            CaminhoWindows = FilePath

        Else

            CaminhoWindows = FilePath & "\"

        End If

        CaminhoWindowsVirtualStore = CaminhoWindows & "VirtualStore\Program Files (x86)\" & Application.ProductName & "\"

        ' The VirtualStore copy wins when it exists; otherwise the plain path is returned whether
        ' or not the file is there, e.g. "C:\Dados" and "x.ini" give "C:\Dados\x.ini".
        If IO.File.Exists(CaminhoWindowsVirtualStore & FileName) Then

            FilePath = CaminhoWindowsVirtualStore
            Return CaminhoWindowsVirtualStore & FileName

        ElseIf IO.File.Exists(CaminhoWindows & FileName) Then

            Return CaminhoWindows & FileName

        Else

            Return CaminhoWindows & FileName

        End If

    End Function

    Public Sub SalvarParametro(Secao As String, Chave As String, Valor As String)
        WriteIni(ArquivoConfiguracao, Secao, Chave, Valor)
    End Sub


End Module
