Imports System.IO
Imports System.Threading
Imports GetHDDSerialNo
Imports Xunit

' Each test starts the program as its Sub Main does and uses its window as a user would.
Public Class ProgramTests

    ''' <summary>
    ''' Runs the application's own startup on a thread of its own, so the test thread stays free to
    ''' poll and drive the window. The main form is the first form shown, hence WaitForNewForm(0).
    ''' </summary>
    Private Shared Function StartProgram() As FrmHardSerial
        Dim ui As New Thread(Sub() Call New Global.GetHDDSerialNo.My.MyApplication().Run(New String() {}))
        ' Windows Forms and the clipboard need a single-threaded apartment, and this must be set
        ' before Start.
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Return CType(WaitForNewForm(0), FrmHardSerial)
    End Function

    ' The newest open form once more than "before" are open: a message box, when one opens.
    Private Shared Function WaitForNewForm(ByVal before As Integer) As Form
        ' Polls every 50 ms up to 200 times, about ten seconds, before giving up with a
        ' TimeoutException.
        For tries As Integer = 1 To 200
            Thread.Sleep(50)
            Dim forms As FormCollection = Application.OpenForms
            ' Requiring Visible skips a form that is registered but not yet shown. The last entry
            ' in OpenForms is taken as the newest.
            If forms.Count > before AndAlso forms(forms.Count - 1).Visible Then Return forms(forms.Count - 1)
        Next
        Throw New TimeoutException("no window opened")
    End Function

    Private Shared Function OnUi(Of T)(ByVal form As Form, ByVal job As Func(Of T)) As T
        ' Invoke runs job on the form's UI thread and hands back its result as Object, so controls
        ' are never read from the test thread.
        Return CType(form.Invoke(job), T)
    End Function

    Private Shared Sub CloseProgram(ByVal form As Form)
        ' Close runs on the UI thread, then the loop waits until no form is open. The next test
        ' then starts from an empty OpenForms, where WaitForNewForm(0) finds its own window.
        form.Invoke(New MethodInvoker(AddressOf form.Close))
        Do While Application.OpenForms.Count > 0
            Thread.Sleep(50)
        Loop
    End Sub

    ' Clicks the button and answers the message box that the click opens.
    Private Shared Sub ClickAndAnswer(ByVal button As Button, ByVal answer As DialogResult)
        Dim form As Form = button.FindForm()
        ' The count taken before the click is the baseline against which the message box is
        ' detected.
        Dim before As Integer = OnUi(form, Function() Application.OpenForms.Count)
        ' BeginInvoke, not Invoke: the click shows a modal box, and waiting on it would block the
        ' test thread until the box is answered.
        form.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
        Dim box As Form = WaitForNewForm(before)
        ' Setting DialogResult on a modal form closes it, and the click handler then sees that
        ' answer.
        box.Invoke(New MethodInvoker(Sub() box.DialogResult = answer))
    End Sub

    <Fact>
    Public Sub StartOpensTheMainWindow()
        Dim form As FrmHardSerial = StartProgram()
        Try
            Assert.Equal("قراءة رقم السيريال للقرص الصلب و الهاردات الخارجية", OnUi(form, Function() form.Text))
            ' The order follows the form's Controls collection, so adding or reordering controls
            ' changes this expectation.
            Assert.Equal({"txtResult", "BtnExit", "BtnCopy", "BtnGetSerial"}, OnUi(form, Function() form.Controls.Cast(Of Control).Select(Function(c) c.Name).ToArray()))
        Finally
            CloseProgram(form)
        End Try
    End Sub

    <Fact>
    Public Sub ReadListsEachDriveAndASecondReadReplacesTheReport()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ' The blank lines at the start and end add no instances. The blank line between the two
        ' blocks makes them two drives.
        File.WriteAllText(Path.Combine(folder, "Win32_DiskDrive"), String.Join(vbCrLf, {"",
            "Caption=WDC WD10EZEX", "MediaType=Fixed hard disk media", "PNPDeviceID=SCSI\DISK&VEN_WDC&PROD_WD10EZEX\4&2f7b8ec3&0&000000", "Size=500107862016", "",
            "Caption=Virtual Disk", "MediaType=Fixed hard disk media", "PNPDeviceID=ROOT\VDISK", "Size=1073741824", ""}))
        Environment.SetEnvironmentVariable("WMI_DATA_DIR", folder)
        ' Sizes are bytes over 1024^3: 500107862016 / 1073741824 ≈ 465.76 and 1073741824 gives
        ' 1.00. Neither block has a SerialNumber property, so the serial values come from the
        ' program itself.
        Dim report As String =
            "Media Type :Fixed hard disk media" & vbCrLf & "Caption :WDC WD10EZEX" & vbCrLf & "Size :465.76 GB" & vbCrLf &
            "pnpDeviceID :SCSI\DISK&VEN_WDC&PROD_WD10EZEX\4&2f7b8ec3&0&000000" & vbCrLf & "SerialNumber :40216712815133000000000" & vbCrLf & vbCrLf &
            "Media Type :Fixed hard disk media" & vbCrLf & "Caption :Virtual Disk" & vbCrLf & "Size :1.00 GB" & vbCrLf &
            "pnpDeviceID :ROOT\VDISK" & vbCrLf & "SerialNumber :" & vbCrLf & vbCrLf
        Dim form As FrmHardSerial = StartProgram()
        Try
            ' The same text after each of two clicks shows that a second read replaces the report
            ' rather than appending to it.
            For Each click As Integer In {1, 2}
                Assert.Equal(report, OnUi(form, Function()
                                                     ' PerformClick runs the handler synchronously on the
                                                     ' UI thread, so the text is read after it finishes.
                                                     ' This relies on the click opening no modal box,
                                                     ' which would block the Invoke.
                                                     form.BtnGetSerial.PerformClick()
                                                     Return form.txtResult.Text
                                                 End Function))
            Next
        Finally
            CloseProgram(form)
            ' The folder is deleted only after the program has closed.
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub CopyPutsTheMailHeaderAndTheReportOnTheClipboard()
        Dim form As FrmHardSerial = StartProgram()
        Try
            ' Filling the text box directly keeps this test independent of drive data.
            form.Invoke(New MethodInvoker(Sub() form.txtResult.Text = "Media Type :Fixed hard disk media"))
            ClickAndAnswer(form.BtnCopy, DialogResult.OK)
            Assert.Equal("Mail To : serial.support@mail.example" & vbCrLf & vbCrLf & "Media Type :Fixed hard disk media", OnUi(form, Function() Clipboard.GetText()))
        Finally
            CloseProgram(form)
        End Try
    End Sub

    <Fact>
    Public Sub ExitAnsweredNoLeavesTheWindowOpen()
        Dim form As FrmHardSerial = StartProgram()
        Try
            ClickAndAnswer(form.BtnExit, DialogResult.No)
            Assert.True(OnUi(form, Function() form.Visible))
        Finally
            CloseProgram(form)
        End Try
    End Sub

    ''' <summary>
    ''' Reading the output to its end before WaitForExit keeps the tool from stalling on a full
    ''' pipe.
    ''' </summary>
    Private Shared Function Xdotool(ByVal arguments As String) As String
        Using tool As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = tool.StandardOutput.ReadToEnd()
            tool.WaitForExit()
            Return output
        End Using
    End Function

    ' The shown window of that name, such as a button of another process, or Nothing.
    Private Shared Function FindWindow(ByVal name As String) As String
        ' Lists every visible window id, one per line, and asks for each one's name in turn. The
        ' first exact match wins.
        Return Xdotool("search --onlyvisible --name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault(Function(id) Xdotool("getwindowname " & id).Trim() = name)
    End Function

    ' Clicks the window of that name until done, as a user clicks again while a window is still being drawn.
    Private Shared Sub ClickUntil(ByVal name As String, ByVal done As Func(Of Boolean))
        ' Up to 50 rounds of 200 ms, about ten seconds.
        For tries As Integer = 1 To 50
            Dim window As String = FindWindow(name)
            ' The click lands at offset 20,10 inside the found window.
            If window IsNot Nothing Then Xdotool("mousemove --window " & window & " 20 10 click 1")
            Thread.Sleep(200)
            If done() Then Return
        Next
        Throw New TimeoutException("clicking " & name & " did nothing")
    End Sub

    ' Yes ends the whole process, so it is tried on the built program in a process of its own.
    <Fact>
    Public Sub ExitAnsweredYesEndsTheProgram()
        ' The built program runs under mono from the test output folder, so GetHDDSerialNo.exe
        ' must be there.
        Using program As Process = Process.Start(New ProcessStartInfo("mono", "GetHDDSerialNo.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})
            Try
                ' The first button is clicked until a Yes window shows, then Yes is clicked until
                ' the process ends.
                ClickUntil("انهاء", Function() FindWindow("Yes") IsNot Nothing)
                ClickUntil("Yes", Function() program.HasExited)
            Finally
                ' A program still running after a failure is killed so that none is left behind.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub
End Class
