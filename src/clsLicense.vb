Option Strict Off

Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Web
Imports mshtml

''' <summary>
''' Decides at startup whether the program may run, from the key line in License.dat in the base
''' directory. A line starting with "***" is decrypted with clsCriptDes3.CryptDesStrs. The result is
''' either the full key built from Licensekey1 and Licensekey2, the default key that starts a trial,
''' or a trial start date checked against EvaDays and EvaDays2. The trial start is also recorded in
''' the clsEnv settings and in a marker file under the user profile. LicDate reads that marker back,
''' so starting the trial again returns the first recorded value. LicWrite stores the full key in
''' both places.
''' </summary>
Public Class clsLicense
    Public Const DefLicensekey As String = "20110225112233"
    Public Const EvaDays As Integer = 15        'Days Check
    Public Const EvaDays2 As Integer = 10       'Days Check Warning

    Public Shared KeyNo As Integer = 1234

    Public Shared Licensekey1 As Object = "CarWebCheck"
    Public Shared Licensekey2 As Object = "@LICENSE_KEY_PLACEHOLDER#" & CStr(KeyNo) & "@@"

    Public Shared LicenseDummy1 As Object = "CarWebCheck#" & "20110225112233"
    Public Shared LicenseDummy2 As Object = "1122331222" & "#RalroLin"
    Public Shared LicenseDummy3 As Object = "RalroLin" & "#" & "20110225112233"


    ''' <summary>
    ''' Holds the raw first line of License.dat, or the trial line written by SetLicEva.
    ''' </summary>
    Public Shared Licensekey As String = ""

    Public Shared EvaWarning As Boolean = False

    Public Shared Function LicCheck() As Boolean
        Dim Result As Boolean = True
        Dim ClassNm As String
        Dim FuncNm As String
        ' Frame 0 is this method, so ClassNm and FuncNm name LicCheck in the log.
        Dim Stack As New System.Diagnostics.StackTrace(False)
        ClassNm = Stack.GetFrame(0).GetMethod().ReflectedType.FullName
        FuncNm = Stack.GetFrame(0).GetMethod().Name

        Try
            Dim dr As String = AppDomain.CurrentDomain.BaseDirectory

            Dim sr As StreamReader = Nothing
            ' A missing or unreadable License.dat is ignored; Licensekey keeps its previous value,
            ' empty on a first call, which fails every test below.
            Try
                sr = New StreamReader(dr & "License.dat", System.Text.Encoding.GetEncoding("Shift-JIS"))
                Licensekey = sr.ReadLine()
            Catch
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                End If
            End Try

            Dim PW As String = Licensekey
            ' Only a prefixed line longer than three characters is decrypted; any other line is
            ' compared as plain text.
            If (PW.IndexOf("***") = 0) And (PW.Length > 3) Then
                PW = PW.Substring(3)
                PW = clsCriptDes3.CryptDesStrs(PW, False, "DES_KEY_PLACEHOLDER")
            End If

            If PW = Licensekey1 & Licensekey2 Then
                Result = True
            Else
                ' The default key starts or resumes the trial; SetLicEva returns the start value,
                ' taken from the marker file if one exists.
                If PW = DefLicensekey Then PW = SetLicEva()
                If IsDate((PW)) Then
                    ' Valid while the start is not in the future and at most EvaDays old. Example:
                    ' a start 12 days ago passes the 15-day test and, being more than 10 days old,
                    ' sets EvaWarning; a start 16 days ago returns False.
                    If (Now >= CDate(PW)) And (Now.AddDays(-EvaDays) <= CDate(PW)) Then
                        If (Now.AddDays(-EvaDays2) > CDate(PW)) Then
                            EvaWarning = True
                        End If
                        Result = True
                    Else
                        Result = False
                    End If
                Else
                    ' Reached when the marker file held the full key written by LicWrite, so
                    ' SetLicEva returned that key instead of a date.
                    If PW = Licensekey1 & Licensekey2 Then
                        Result = True
                    Else
                        Result = False
                    End If
                End If
            End If


        Catch ex As Exception
            ' Any exception, e.g. ReadLine returning Nothing for an empty License.dat, is logged
            ' and the check fails.
            WriteTraceLog(ClassNm & "." & FuncNm, ex)
            Result = False
        End Try

        Return Result
    End Function

    Public Shared Function SetLicEva(Optional clear As Boolean = False) As String
        SetLicEva = ""

        Try
            Dim dr As String = AppDomain.CurrentDomain.BaseDirectory
            ' The current time becomes the candidate trial start.
            SetLicEva = Now.ToString("yyyy/MM/dd HH:mm:ss")

            '試用情報
            clsEnv.Fields.EvaDate = SetLicEva
            clsEnv.Fields.EvaFlag = True
            clsEnv.serialize()

            ' LicDate may substitute an earlier value from the marker file; clsEnv.EvaDate keeps
            ' this call's time while the returned value is the first one recorded.
            SetLicEva = LicDate(SetLicEva)
            ' Stored encrypted with the "***" prefix so that LicCheck decrypts it on the next
            ' start.
            Licensekey = "***" & clsCriptDes3.CryptDesStrs(SetLicEva, True, "DES_KEY_PLACEHOLDER")
            Dim sr As StreamWriter = Nothing
            Try
                sr = New StreamWriter(dr & "License.dat", False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                sr.WriteLine(Licensekey)
            Catch
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                End If
            End Try

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The ANSI entry point fills the caller's byte buffer; the bytes are decoded as Shift-JIS
    ''' below.
    ''' </summary>
    Private Declare Function GetEnvironmentVariable Lib "kernel32.dll" Alias "GetEnvironmentVariableA" (ByVal lpName As String, ByVal lpBuffer As Byte(), ByVal nSize As Integer) As Integer

    Private Shared Function LicDate(ByVal lic As String) As String
        Dim licpath As String
        Dim bf As Byte() = New Byte(1023) {}
        Dim edt As Integer
        ' 環境変数の取得
        Call GetEnvironmentVariable("USERPROFILE", bf, bf.Length)
        Dim evpath As String = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetString(bf)
        ' The buffer starts zero-filled, so the first NUL marks the end of the value.
        edt = evpath.IndexOf(ControlChars.NullChar)
        If edt >= 0 Then
            evpath = evpath.Substring(0, edt)
        End If
        ' Falls back to the base directory when USERPROFILE is unset or names no existing folder.
        If (evpath = "") Or (Not System.IO.Directory.Exists(evpath)) Then
            evpath = AppDomain.CurrentDomain.BaseDirectory
        End If

        licpath = evpath + "\.non\cwc1000"
        ' If a marker exists, its decrypted first line is returned in place of lic; otherwise lic
        ' is stored encrypted so later calls return this first value.
        If System.IO.File.Exists(licpath) Then
            Dim sr As StreamReader = Nothing
            Try
                sr = New StreamReader(licpath, System.Text.Encoding.GetEncoding("Shift-JIS"))
                lic = sr.ReadLine()
                lic = clsCriptDes3.CryptDesStrs(lic, False, "DES_KEY_PLACEHOLDER")
            Catch
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                End If
            End Try
        Else
            Dim sr As StreamWriter = Nothing
            Try
                If Not Directory.Exists(Directory.GetParent(licpath).ToString) Then
                    Directory.CreateDirectory(Directory.GetParent(licpath).ToString)
                End If
                sr = New StreamWriter(licpath, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                sr.WriteLine(clsCriptDes3.CryptDesStrs(lic, True, "DES_KEY_PLACEHOLDER"))
            Catch
            Finally
                If sr IsNot Nothing Then
                    sr.Close()
                End If
            End Try
        End If

        Return lic
    End Function

    Public Shared Sub LicWrite()
        ' Same encryption that LicCheck reverses after stripping the prefix.
        Dim PW As String = clsCriptDes3.CryptDesStrs(Licensekey1 & Licensekey2, True, "DES_KEY_PLACEHOLDER")

        Dim sr As StreamWriter = Nothing
        Try
            ' AppPath is the same base directory that LicCheck reads License.dat from.
            sr = New StreamWriter(clsMain.AppPath & "License.dat", False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            sr.WriteLine("***" & PW)
        Catch ex As Exception

        Finally
            If sr IsNot Nothing Then
                sr.Close()
            End If
        End Try
        Dim srtmp As StreamWriter = Nothing
        Try
            Dim licpath As String
            Dim bf As Byte() = New Byte(1023) {}
            Dim edt As Integer
            Call GetEnvironmentVariable("USERPROFILE", bf, bf.Length)
            Dim evpath As String = System.Text.Encoding.GetEncoding("SHIFT-JIS").GetString(bf)
            edt = evpath.IndexOf(ControlChars.NullChar)
            If edt >= 0 Then
                evpath = evpath.Substring(0, edt)
            End If
            If (evpath = "") Or (Not System.IO.Directory.Exists(evpath)) Then
                evpath = AppDomain.CurrentDomain.BaseDirectory
            End If
            licpath = evpath + "\.non\cwc1000"
            If Not Directory.Exists(Directory.GetParent(licpath).ToString) Then
                Directory.CreateDirectory(Directory.GetParent(licpath).ToString)
            End If

            srtmp = New StreamWriter(licpath, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            ' Written without the prefix, as LicDate expects; a later SetLicEva therefore returns
            ' the full key.
            srtmp.WriteLine(PW)
        Catch
        Finally
            If srtmp IsNot Nothing Then
                srtmp.Close()
            End If
        End Try
    End Sub
End Class
