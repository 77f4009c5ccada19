Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its user does (My.MyApplication, whose main form is the default instance
''' My.Forms.Form1) on a thread of its own, again once that window is closed, and runs each step
''' of a test on that thread. The modal dialogs that a step opens are answered by a timer, the
''' topmost one at a time: a file dialog takes the next name of Files (none left: cancelled), a
''' colour dialog takes Colour, a message box is noted in Messages and answered with Answer.
''' </summary>
Public Module Ui
    Public Form As Form1
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Files As New Queue(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Public Colour As Color = Color.Black
    Public ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "inputs")).FullName

    Private Sub Start()
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Return
        Dim t As New Thread(Sub() Call New My.MyApplication().Run(New String() {}))
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        For i As Integer = 0 To 300
            Thread.Sleep(100)
            If Application.OpenForms.Count > 0 AndAlso Application.OpenForms(0).IsHandleCreated Then
                Form = CType(Application.OpenForms(0), Form1)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Runs a step on the program's thread, answering the dialogs it opens.</summary>
    Public Sub Run(ByVal stepToRun As Action)
        Start()
        Dim failure As Exception = Nothing
        Form.Invoke(Sub()
                        Dim driver As New Windows.Forms.Timer With {.Interval = 50}
                        AddHandler driver.Tick, AddressOf AnswerDialogs
                        driver.Start()
                        Try
                            stepToRun()
                        Catch ex As Exception
                            failure = ex
                        Finally
                            driver.Stop()
                            driver.Dispose()
                        End Try
                    End Sub)
        If failure IsNot Nothing Then Throw New Exception("step failed: " & failure.ToString(), failure)
    End Sub

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Windows.Forms.Form In Application.OpenForms.Cast(Of Windows.Forms.Form)().Where(Function(o) o.Modal AndAlso o.Visible).Reverse().Take(1).ToArray()
            Dim owner = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
            If owner IsNot Nothing AndAlso TypeOf owner.GetValue(f) Is FileDialog Then
                If Files.Count > 0 Then
                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = Files.Dequeue()
                    f.BeginInvoke(New MethodInvoker(AddressOf f.AcceptButton.PerformClick))
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
            ElseIf owner IsNot Nothing AndAlso TypeOf owner.GetValue(f) Is ColorDialog Then
                CType(owner.GetValue(f), ColorDialog).Color = Colour
                f.DialogResult = DialogResult.OK
            Else
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = Answer
            End If
        Next
    End Sub

    ''' <summary>Clicks a button or menu item as the user does: only an enabled one reacts.</summary>
    Public Sub Click(ByVal item As Object)
        Assert.True(CBool(CallByName(item, "Enabled", CallType.Get)), "disabled: " & CStr(CallByName(item, "Name", CallType.Get)))
        item.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item, New Object() {EventArgs.Empty})
    End Sub
End Module
