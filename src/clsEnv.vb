Imports System.Xml.Serialization
Imports System.IO
Imports System.Web
Imports mshtml

''' <summary>
''' Keeps the application settings in one shared object and saves it as XML at Env\Env.xml under the
''' application's base directory. initialize loads the settings through deserialize. When the file
''' or its folder is missing, deserialize creates it from the defaults. initialize then seeds an
''' empty Check_Env and saves again. Because deserialize replaces Fields with a new instance,
''' callers should read clsEnv.Fields after loading rather than keep an earlier reference. Read and
''' write failures are logged and rethrown, wrapped with a Japanese message that names the path.
''' </summary>
Public Class clsEnv
    ''' <summary>設定フォルダ</summary>
    Private Const FLD_SETTINGS As String = "Env"
    ''' <summary>設定ファイル名</summary>
    Private Const FIL_SETTINGS As String = "Env.xml"

    ''' <summary>
    ''' Lower bound for the stored VersionDate; deserialize raises any older stored value to this
    ''' one and rewrites the file.
    ''' </summary>
    Const VersionDateOrg As Long = 20120514000001

    ''' <summary>
    ''' Serialized shape of Env.xml. XmlSerializer creates the object with these initializers first,
    ''' so elements absent from an older file keep these defaults.
    ''' </summary>
    Public Class clsEnvF
        Public Check_Sec As Integer = 60
        Public WebOkOk_Sec As Double = 0.5
        Public Web1To2_Sec As Double = 0.3
        Public Web2To3_Sec As Double = 0.3
        Public WebTout_Sec As Integer = 180
        Public Notice_Beep As Boolean = True
        Public Notice_Mesg As Boolean = True
        Public MsgBox_Entr As Boolean = False
        Public Auto_Stop As Boolean = False
        Public Check_Url As String = ""
        Public Check_Env As String = ""
        Public Beep_Fpath As String = "Beep1.wav"
        Public Beep_Fpsec As Integer = 2812
        Public EvaFlag As Boolean = False
        Public EvaDate As String = ""
        Public VersionDate As String = CStr(VersionDateOrg)
    End Class

    ''' <summary>
    ''' Shared by every caller; deserialize swaps in a new instance rather than filling this one.
    ''' </summary>
    Public Shared Fields As New clsEnvF

    Public Shared ColFolderList As New Microsoft.VisualBasic.Collection

    Public Shared Sub initialize()

        deserialize()

        ' Seeds a tab-separated default only when neither the file nor the defaults gave a value,
        ' then saves so later starts read it from the file.
        If Fields.Check_Env = "" Then
            Fields.Check_Env = vbTab & vbTab & "1" & vbTab & vbTab _
                             & "1" & vbTab & vbTab _
                             & "99999999" & vbTab
            serialize()
        End If

    End Sub

    Public Shared Sub serialize()

        ' BaseDirectory ends with a separator, so plain concatenation gives <base>Env\Env.xml.
        Dim Appdr As String = AppDomain.CurrentDomain.BaseDirectory
        Dim SerFpath As String = Appdr & FLD_SETTINGS & "\" & FIL_SETTINGS

        Try
            ' Creates the folder first; opening the StreamWriter would otherwise throw
            ' DirectoryNotFoundException.
            If Not System.IO.Directory.Exists(Appdr & FLD_SETTINGS) Then
                System.IO.Directory.CreateDirectory(Appdr & FLD_SETTINGS)
            End If

            ' Append False overwrites the whole file; Encoding.Default is the system ANSI code
            ' page and must match the encoding deserialize reads with.
            Dim sw As New StreamWriter(SerFpath, False, System.Text.Encoding.Default)
            Try

                Dim serializer As New XmlSerializer(GetType(clsEnvF))

                serializer.Serialize(sw, Fields)

            Catch ex As Exception

                Dim errmsg As String = "環境設定ファイル(" & SerFpath & ")の書き込みに失敗しました。"

                WriteTraceLog("Serialize Error:" & errmsg)
                WriteTraceLog("Serialize Error:" & ex.Message)

                Throw New Exception(errmsg, ex)

            Finally
                sw.Close()
            End Try
        Catch ex As Exception

            Dim errmsg As String = "環境設定ファイル(" & SerFpath & ")の書き込みに失敗しました。"

            WriteTraceLog("Serialize Error:" & errmsg)
            WriteTraceLog("Serialize Error:" & ex.Message)

            Throw New Exception(errmsg, ex)
        End Try
    End Sub

    Public Shared Sub deserialize()

        Dim Appdr As String = AppDomain.CurrentDomain.BaseDirectory
        Dim SerFpath As String = Appdr & FLD_SETTINGS & "\" & FIL_SETTINGS


        Try
            Dim sr As New StreamReader(SerFpath, System.Text.Encoding.Default)
            Try
                Dim serializer As New XmlSerializer(GetType(clsEnvF))

                ' The deserialized object replaces the shared instance as a whole.
                Fields = DirectCast(serializer.Deserialize(sr), clsEnvF)

            Catch ex As Exception
                Dim errmsg As String = "環境設定ファイル(" & SerFpath & ")の読み込みに失敗しました。"

                WriteTraceLog("Deserialize Error:" & errmsg)
                WriteTraceLog("Deserialize Error:" & ex.Message)

                Throw New Exception(errmsg, ex)

            Finally
                sr.Close()
            End Try

            ' VersionDate is a string compared with the Long constant through implicit conversion;
            ' a stored value below the constant is replaced and the file is rewritten.
            If Fields.VersionDate < VersionDateOrg Then
                Fields.VersionDate = VersionDateOrg
                Call serialize()
            End If

        Catch exf As System.IO.FileNotFoundException
            ' First-run path: writing the defaults also creates the Env folder, so the next start
            ' finds the file; Fields still holds the defaults.
            serialize()

            Dim errmsg As String = "環境設定ファイル(" & SerFpath & ")を作成しました。"
            WriteTraceLog("Deserialize Info:" & errmsg)

        Catch exd As System.IO.DirectoryNotFoundException
            serialize()

            Dim errmsg As String = "環境設定ファイル(" & SerFpath & ")を作成しました。"
            WriteTraceLog("Deserialize Info:" & errmsg)

        Catch ex As Exception
            Dim errmsg As String = "環境設定ファイル(" & SerFpath & ")の読み込みに失敗しました。"

            WriteTraceLog("Deserialize Error:" & errmsg)
            WriteTraceLog("Deserialize Error:" & ex.Message)

            Throw New Exception(errmsg, ex)
        End Try

    End Sub

End Class
