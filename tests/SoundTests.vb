Imports System.Reflection

Public Class SoundTests

    <Fact>
    Public Sub ChosenSoundIsMeasuredAndStored()
        OnUi(Sub()
                 StartMain()
                 Dim wav As String = App & "one-second.wav"
                 Using w As New BinaryWriter(File.Create(wav))
                     ' RIFF WAVE, PCM, mono, 8000 Hz, 8 bits: 8000 bytes are one second.
                     w.Write("RIFF".ToCharArray()) : w.Write(36 + 8000) : w.Write("WAVEfmt ".ToCharArray())
                     ' The fmt chunk: size 16, format 1 for PCM, 1 channel, 8000 samples per
                     ' second and 8000 bytes per second.
                     w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000)
                     ' Block align 1 and 8 bits per sample, then a data chunk of 8000 bytes.
                     w.Write(CShort(1)) : w.Write(CShort(8)) : w.Write("data".ToCharArray()) : w.Write(8000)
                     ' 8000 samples of value 128, the midpoint of unsigned 8-bit audio, so the
                     ' file is one second of silence.
                     w.Write(Enumerable.Repeat(CByte(128), 8000).ToArray())
                 End Using
                 Handler = Function(f)
                               ' Answers only the open-file dialog. It reaches FileDialog's
                               ' non-public name box and open button through reflection, types the
                               ' path and presses open.
                               If f.GetType().Name <> "DialogForm" Then Return False
                               Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main().OpenFileBeep)
                               CType(field("fileNameComboBox"), ComboBox).Text = wav
                               CType(field("openSaveButton"), Button).PerformClick()
                               Return True
                           End Function
                 ' The button opens OpenFileBeep modally, and the handler above answers it on a
                 ' timer tick.
                 Main().btnBeepFile.PerformClick()
                 ' Read with sharing, so that the program's own write never meets the test's read.
                 Assert.True(Pump(Function()
                                      Using r As New StreamReader(New FileStream(App & "Env/Env.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                                          Dim env As String = r.ReadToEnd()
                                          ' Waits until Env.xml contains the chosen path and the
                                          ' same Beep_Fpsec value that clsEnv.Fields holds.
                                          Return env.Contains(wav) AndAlso env.Contains("<Beep_Fpsec>" & clsEnv.Fields.Beep_Fpsec & "</Beep_Fpsec>")
                                      End Using
                                  End Function, 10))
                 ' The value measured for this one-second file must lie between 1400 and 2000.
                 Assert.InRange(clsEnv.Fields.Beep_Fpsec, 1400, 2000)
             End Sub)
    End Sub

End Class
