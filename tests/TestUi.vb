' Runs every test on one UI thread (default form instances are per thread), answers modal
' dialogs from a timer (message boxes with Yes) and starts the program's main window in a
' clean program folder.
Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestUi
    Public ReadOnly App As String = ProgramFolder()
    ''' <summary>The texts of the message boxes answered, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers a modal form other than a message box; returns True when it did.</summary>
    Public Handler As Func(Of Form, Boolean)

    Private ReadOnly Jobs As New BlockingCollection(Of Action)
    Private Worker As Thread
    Private WithEvents Answerer As System.Windows.Forms.Timer

    ' The program builds its paths as BaseDirectory & "Env"; the test runner's AppDomain under
    ' Mono has a base directory without the closing separator that the program's own has.
    Private Function ProgramFolder() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        If Not dir.EndsWith("/") Then
            Dim setup = GetType(AppDomain).GetProperty("SetupInformationNoCopy", BindingFlags.NonPublic Or BindingFlags.Instance)
            CType(setup.GetValue(AppDomain.CurrentDomain), AppDomainSetup).ApplicationBase = dir & "/"
        End If
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    ' clsFormInfo names its files by the entry assembly, which the test runner's AppDomain lacks:
    ' the program's own Main is run once, as a start does, and closed after its first tick.
    Private Sub RunProgramOnce()
        ' Closed once it has been alone for two ticks, so never from inside the warning's own loop.
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
        Dim quiet As Integer = 0
        AddHandler closer.Tick, Sub()
                                    quiet = If(Main().Visible AndAlso Not Main().tmrInit.Enabled AndAlso Application.OpenForms.Count = 1, quiet + 1, 0)
                                    If quiet = 2 Then
                                        closer.Enabled = False
                                        Main().Close()
                                    End If
                                End Sub
        AppDomain.CurrentDomain.ExecuteAssembly(App & "CarWebCheck.exe")
    End Sub

    Public Sub OnUi(ByVal job As Action)
        SyncLock Jobs
            If Worker Is Nothing Then
                Worker = New Thread(Sub()
                                        For Each j In Jobs.GetConsumingEnumerable()
                                            j()
                                        Next
                                    End Sub) With {.IsBackground = True}
                Worker.SetApartmentState(ApartmentState.STA)
                Worker.Start()
            End If
        End SyncLock
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Jobs.Add(Sub()
                     Try
                         If Answerer Is Nothing Then
                             Answerer = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                             RunProgramOnce()
                         End If
                         job()
                     Catch ex As Exception
                         err = ex
                     Finally
                         Handler = Nothing
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(60)) Then Throw New TimeoutException("The UI thread did not finish the test.")
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Sub Answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answerer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = DialogResult.Yes
                Exit For
            End If
            If Handler IsNot Nothing AndAlso Handler(f) Then Exit For
        Next
    End Sub

    ''' <summary>Processes window messages until the condition holds or the time is up.</summary>
    Public Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim till As Date = Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While Now < till
        Return False
    End Function

    Public Function Main() As frmMain
        Return CarWebCheck.My.MyProject.Forms.frmMain
    End Function

    ''' <summary>
    ''' Starts the main window as clsMain does, after its first tick (the licence check). clean
    ''' empties the program folder first; license is License.dat's line, Nothing for none.
    ''' </summary>
    Public Sub StartMain(Optional ByVal license As String = Nothing, Optional ByVal clean As Boolean = True)
        If Application.OpenForms.Count > 0 Then
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                f.Close()
            Next
            Application.DoEvents()
        End If
        If clean Then
            For Each name In {"License.dat", "IeWindows.txt"}
                File.Delete(App & name)
            Next
            For Each folder In {"Env", "profile"}
                If Directory.Exists(App & folder) Then Directory.Delete(App & folder, True)
            Next
            Directory.CreateDirectory(App & "profile")
            Environment.SetEnvironmentVariable("USERPROFILE", App & "profile")
            If license IsNot Nothing Then File.WriteAllText(App & "License.dat", license & vbCrLf)
            clsEnv.Fields = New clsEnv.clsEnvF
            clsLicense.EvaWarning = False
            clsLicense.Licensekey = ""
        End If
        Messages.Clear()
        Main().Show()
        Assert.True(Pump(Function() Not Main().tmrInit.Enabled))
    End Sub

    ''' <summary>Writes a page into the program folder and returns its file: address.</summary>
    Public Function Page(ByVal name As String, ByVal title As String, ByVal ParamArray lines() As String) As String
        Dim path As String = App & name & ".html"
        File.WriteAllText(path, "<html><head><title>" & title & "</title></head><body>" & vbLf & String.Join("<br>" & vbLf, lines) & vbLf & "</body></html>")
        Return New Uri(path).AbsoluteUri
    End Function

    ''' <summary>The stand-in browser's open windows, the last one in front.</summary>
    Public Sub OpenWindows(ByVal ParamArray addresses() As String)
        File.WriteAllLines(App & "IeWindows.txt", addresses)
    End Sub

    ''' <summary>Runs one manual check to its end.</summary>
    Public Sub CheckOnce()
        Main().btnManual.PerformClick()
        Assert.True(Pump(Function() Not Main().tmrCheck.Enabled, 30))
    End Sub
End Module
