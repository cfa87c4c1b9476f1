''' <summary>
''' What the tests share: the gateway file that the stand-in reads, the device list beside the
''' program, Form1 opened as the program opens it, and answers for the modal dialogs that its
''' buttons show (a dialog blocks this thread, so a Windows Forms timer answers it).
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Module Ui
    Public ReadOnly GatewayFile As String = Environment.GetEnvironmentVariable("RF2410U_DEVICE")
    Public Const Gateway As String = "12 34 56" & vbLf & "01 AB 0F,1,3,25.5,60.2,0" & vbLf & "00 00 01,2,1,21.25" & vbLf & "00 00 02,3,2" & vbLf
    ' Temp1 answers A1, Hum1 A0, Both A1 with two readings, Off is disabled and Gone is unknown to
    ' the gateway, so it gets E0.
    Public Const Devices As String = "True,1,Temp1,00 00 01,2,Temprature,1,-65536,True" & vbLf &
        "True,2,Hum1,00 00 02,3,Humidity,2,-16776961,True" & vbLf &
        "True,3,Both,01 AB 0F,1,Temp & Hum,3,-16711936,True" & vbLf &
        "False,4,Off,00 00 03,4,Temprature,1,-1,True" & vbLf &
        "True,5,Gone,00 00 09,1,Temprature,1,-16777216,True" & vbLf
    Public ReadOnly DeviceListFile As String = Application.StartupPath & "/devicelist.dat"
    Public ReadOnly Settings As RF2410U_GatherNet_App.My.MySettings = RF2410U_GatherNet_App.My.MySettings.Default

    Function OpenForm1(Optional plugged As Boolean = True, Optional deviceList As String = Devices) As Form1
        If plugged Then IO.File.WriteAllText(GatewayFile, Gateway) Else IO.File.Delete(GatewayFile)
        IO.File.WriteAllText(DeviceListFile, deviceList)
        Dim form As New Form1
        form.Show()
        Pump(Function() False, 200)
        Return form
    End Function

    Sub Pump(done As Func(Of Boolean), Optional milliseconds As Integer = 10000)
        Dim limit = Now.AddMilliseconds(milliseconds)
        While Not done() AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Sub WhenShown(match As Func(Of Form, Boolean), action As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso match(f))
                If form Is Nothing Then Return
                timer.Stop()
                action(form)
            End Sub
        timer.Start()
    End Sub

    Sub WhenShown(Of T As Form)(action As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) action(DirectCast(f, T)))
    End Sub

    ' Closes the next message box and adds its text to messages.
    Sub AnswerMessage(messages As List(Of String))
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      messages.Add(Field(f, "msgbox_text"))
                      f.Close()
                  End Sub)
    End Sub

    ' Types path into the next file dialog and presses its Open or Save button.
    Sub AnswerFileDialog(path As String)
        WhenShown(Function(f) f.GetType().Name = "DialogForm",
                  Sub(f)
                      Dim dialog = Field(f, "owner")
                      Field(dialog, "fileNameComboBox").Text = path
                      Field(dialog, "openSaveButton").PerformClick()
                  End Sub)
    End Sub

    Function Field(target As Object, name As String) As Object
        Dim type = target.GetType()
        Do
            Dim info = type.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If info IsNot Nothing Then Return info.GetValue(target)
            type = type.BaseType
        Loop
    End Function

    ' Raises a control's event as a user's click or mouse action would, e.g. Raise(grid, "OnClick", EventArgs.Empty).
    Sub Raise(control As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub
End Module
