Imports System.Xml.Serialization
Imports System.IO
Imports System.Web
Imports mshtml

''' <summary>
''' Saves and restores a form's position, size, window state and an optional string array as XML, in
''' one file per entry assembly and form name under Env in the base directory. ReadFormSize falls
''' back to the built-in defaults when the file is missing or unreadable. SaveFormSize writes the
''' current instance back. Save copies bounds only for a Normal window, so bounds saved for a
''' maximized or minimized form come from whatever Fields already held. Call ReadFormSize on the
''' same instance first, or the defaults are written. All file and serializer errors are swallowed
''' without notice.
''' </summary>
Public Class clsFormInfo
    ''' <summary>設定フォルダ</summary>
    Private Const FLD_SETTINGS As String = "Env"
    ''' <summary>設定ファイル名</summary>
    Private Const FIL_SETTINGS As String = "FormInfo"

    ''' <summary>
    ''' Defaults apply when nothing was read, e.g. a first run places the form at 100,100 with size
    ''' 825 by 500.
    ''' </summary>
    Public Class clsFromSizeF
        Public Left As Integer = 100
        Public Top As Integer = 100
        Public Width As Integer = 825
        Public Height As Integer = 500
        Public WindowState As FormWindowState = FormWindowState.Normal
        Public WindowInfo As String() = Nothing
    End Class

    ''' <summary>
    ''' Per instance, so a save keeps the values loaded by an earlier ReadFormSize on this same
    ''' object.
    ''' </summary>
    Private Fields As New clsFromSizeF

    Public Sub SaveFormSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As FormWindowState)
        SaveFormSize(FormName, Left, Top, Width, Height, WindowState, Nothing)
    End Sub

    Public Sub SaveFormSize(ByVal FormName As String, ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal WindowState As FormWindowState, ByVal WindowInfo As String())
        Dim Appdr As String = AppDomain.CurrentDomain.BaseDirectory
        ' For example, entry assembly App and form frmMain give
        ' <base>Env\FormInfo_App_frmMain.xml.
        Dim SerFpath As String = Appdr & FLD_SETTINGS & "\" & FIL_SETTINGS & "_" & System.Reflection.Assembly.GetEntryAssembly.GetName.Name & "_" & FormName & ".xml"

        Try
            If Not System.IO.Directory.Exists(Appdr & FLD_SETTINGS) Then
                System.IO.Directory.CreateDirectory(Appdr & FLD_SETTINGS)
            End If

            ' Any failure from here on is ignored by the empty Catch blocks; the caller gets no
            ' indication that nothing was saved.
            Dim sw As New StreamWriter(SerFpath, False, System.Text.Encoding.Default)
            Try

                Fields.WindowInfo = WindowInfo
                Fields.WindowState = WindowState

                ' Bounds of a maximized or minimized window are not its restore bounds, so only a
                ' Normal window updates them.
                If WindowState = FormWindowState.Normal Then
                    Fields.Left = Left
                    Fields.Top = Top
                    Fields.Width = Width
                    Fields.Height = Height
                End If

                Dim serializer As New XmlSerializer(GetType(clsFromSizeF))

                serializer.Serialize(sw, Fields)

            Catch ex As Exception

            Finally
                sw.Close()
            End Try
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ReadFormSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As FormWindowState)
        ' Callers of this overload get no WindowInfo back; the local array only fills the ByRef
        ' parameter of the full overload.
        Dim WindowInfo(0) As String
        WindowInfo(0) = ""
        ReadFormSize(FormName, Left, Top, Width, Height, WindowState, WindowInfo)
    End Sub

    Public Sub ReadFormSize(ByVal FormName As String, ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, ByRef WindowState As FormWindowState, ByRef WindowInfo As String())
        Dim Appdr As String = AppDomain.CurrentDomain.BaseDirectory
        Dim SerFpath As String = Appdr & FLD_SETTINGS & "\" & FIL_SETTINGS & "_" & System.Reflection.Assembly.GetEntryAssembly.GetName.Name & "_" & FormName & ".xml"

        Try
            Dim sr As New StreamReader(SerFpath, System.Text.Encoding.Default)
            Try
                Dim serializer As New XmlSerializer(GetType(clsFromSizeF))

                ' If this fails, Fields keeps its previous contents, either the defaults or the
                ' last values loaded.
                Fields = DirectCast(serializer.Deserialize(sr), clsFromSizeF)

            Catch ex As Exception

            Finally
                sr.Close()
            End Try

        Catch ex As Exception

        End Try

        Left = Fields.Left
        Top = Fields.Top
        Width = Fields.Width
        Height = Fields.Height
        WindowState = Fields.WindowState
        WindowInfo = Fields.WindowInfo
        ' Guarantees at least a one-element array, so callers can read WindowInfo(0) without a
        ' null check.
        If WindowInfo Is Nothing Then
            WindowInfo = New String() {""}
        End If
    End Sub
End Class
