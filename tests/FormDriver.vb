''' <summary>
''' Drives Form1 as a person would: shows it, clicks its buttons by name and answers its message
''' boxes, keeping their texts in Messages.
''' </summary>
Public Class FormDriver
    Implements IDisposable

    Public ReadOnly Form As New DL_GEutil.Form1
    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Private WithEvents boxTimer As New Timer With {.Interval = 50}

    Public Sub New()
        Form.Show()
        boxTimer.Start()
        Application.DoEvents()
    End Sub

    Public Function Find(Of T As Control)(name As String) As T
        Return CType(Form.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Click(name As String)
        Find(Of Button)(name).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Gives the logger stand-in a memory file holding these sentences, works in a fresh folder
    ''' (makeKML writes there) and connects through Port and Connect.
    ''' </summary>
    Public Sub Connect(ParamArray sentences As String())
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        IO.File.WriteAllLines(IO.Path.Combine(folder, "track.nmea"), sentences)
        Environment.SetEnvironmentVariable("GPS_LOGGER", IO.Path.Combine(folder, "track.nmea"))
        Click("ButtonPORT")
        Click("Button1")
    End Sub

    ''' <summary>Clicks Download, waits for the log to be read and returns the KML file, if any.</summary>
    Public Function Download() As XDocument
        Click("ButtonDL")
        Assert.True(WaitFor(Function() Find(Of Button)("ButtonDL").Enabled, 30))
        If Not IO.File.Exists("GL50S.kml") Then Return Nothing
        Return XDocument.Load("GL50S.kml")
    End Function

    Public Function Status() As String
        Return Find(Of Label)("LabelStatus").Text
    End Function

    ''' <summary>Pumps the form's messages until the condition holds or the seconds run out.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not condition() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Private Sub boxTimer_Tick(sender As Object, e As EventArgs) Handles boxTimer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If box.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                box.DialogResult = Answer
                box.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        boxTimer.Dispose()
        Form.Dispose()
    End Sub
End Class
