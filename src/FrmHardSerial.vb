' Reads the local machine's disk drives through WMI and shows each drive's media type, caption,
' size, PnP device ID and a derived serial string in a text box. The user can copy that text to
' the clipboard or quit. The read button's handler passes each drive's PnP device ID to the serial
' conversion function. The copy handler only uses what the read handler last wrote to the text
' box, so it should run after a read.
Imports System
Imports System.Management
Public Class FrmHardSerial
    ''' <summary>
    ''' Takes the third backslash-separated segment of the device ID and replaces every letter with
    ''' its alphabet position plus ten (A is 11, Z is 36). Digits are kept and any other character
    ''' becomes 0, so 4C53&amp;0 becomes 4135300. Fewer than three segments gives an empty string,
    ''' and any exception is returned as text rather than thrown.
    ''' </summary>
    Private Function GetCorrectSerialNumber(ByVal strPnpDeviceID As String) As String
        Try
            'USBSTOR\DISK&VEN_SANDISCS&PROD_ULTRA&REV_8.02\4C530001070803120004&0
            'change last 4 as hex to decimal
            'Ex:
            'unfixed : USBSTOR\DISK&VEN_SANDISCS&PROD_ULTRA&REV_8.02\4C530001070803120004&0
            'first change to this part 4C530001070803120004
            'Second change to Decimal from Hex to get last 4 to be = 05205

            Dim strSplitString() = Split(strPnpDeviceID, "\") '4C530001070803120004&0
            Dim strFirst As String = ""
            Dim strSecond As String
            Dim strThird As String
            If strSplitString.Length > 2 Then
                strFirst = strSplitString(2)
            End If
            strSecond = strFirst.ToUpper

            ' Replace rewrites every occurrence of a character at once, so when the same letter
            ' comes up again later in the loop, nothing is left to replace.
            For i As Integer = 1 To strFirst.Length
                strThird = Mid(strFirst.ToUpper, i, 1)
                Select Case strThird
                    Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9" : Continue For
                    Case "A" : strSecond = strSecond.Replace(strThird, "11")
                    Case "B" : strSecond = strSecond.Replace(strThird, "12")
                    Case "C" : strSecond = strSecond.Replace(strThird, "13")
                    Case "D" : strSecond = strSecond.Replace(strThird, "14")
                    Case "E" : strSecond = strSecond.Replace(strThird, "15")
                    Case "F" : strSecond = strSecond.Replace(strThird, "16")
                    Case "G" : strSecond = strSecond.Replace(strThird, "17")
                    Case "H" : strSecond = strSecond.Replace(strThird, "18")
                    Case "I" : strSecond = strSecond.Replace(strThird, "19")
                    Case "J" : strSecond = strSecond.Replace(strThird, "20")
                    Case "K" : strSecond = strSecond.Replace(strThird, "21")
                    Case "L" : strSecond = strSecond.Replace(strThird, "22")
                    Case "M" : strSecond = strSecond.Replace(strThird, "23")
                    Case "N" : strSecond = strSecond.Replace(strThird, "24")
                    Case "O" : strSecond = strSecond.Replace(strThird, "25")
                    Case "P" : strSecond = strSecond.Replace(strThird, "26")
                    Case "Q" : strSecond = strSecond.Replace(strThird, "27")
                    Case "R" : strSecond = strSecond.Replace(strThird, "28")
                    Case "S" : strSecond = strSecond.Replace(strThird, "29")
                    Case "T" : strSecond = strSecond.Replace(strThird, "30")
                    Case "U" : strSecond = strSecond.Replace(strThird, "31")
                    Case "V" : strSecond = strSecond.Replace(strThird, "32")
                    Case "W" : strSecond = strSecond.Replace(strThird, "33")
                    Case "X" : strSecond = strSecond.Replace(strThird, "34")
                    Case "Y" : strSecond = strSecond.Replace(strThird, "35")
                    Case "Z" : strSecond = strSecond.Replace(strThird, "36")
                    Case Else : strSecond = strSecond.Replace(strThird, "0")
                End Select
            Next i

            Return strSecond

        Catch ex As Exception
            Return "error :" + ex.Message
        End Try
    End Function
    Private Sub BtnGetSerial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnGetSerial.Click

        ' Queries the local WMI namespace; each drive adds a five-line block to the text box,
        ' followed by a blank line.
        Dim Scope As New ManagementScope("\\.\ROOT\cimv2")
        Dim query As New ObjectQuery("SELECT * FROM Win32_DiskDrive")
        Dim Searcher As New ManagementObjectSearcher(Scope, query)
        Dim Col As ManagementObjectCollection = Searcher.Get
        txtResult.Text = ""
        For Each Mo As ManagementObject In Col
            txtResult.Text += "Media Type :" & Mo("MediaType") & vbNewLine
            txtResult.Text += "Caption :" & Mo("Caption") & vbNewLine
            ' Size is in bytes, and dividing by 1024 three times gives GB, so 500107862016 bytes
            ' shows as 465.76 GB.
            txtResult.Text += "Size :" & FormatNumber(CLng(Mo("Size")) / 1024 / 1024 / 1024, 2) & " GB" + vbNewLine
            txtResult.Text += "pnpDeviceID :" & Mo("pnpDeviceID") & vbNewLine
            txtResult.Text += "SerialNumber :" + GetCorrectSerialNumber(CStr(Mo("pnpDeviceID"))) + vbNewLine + vbNewLine
            ' Each WMI object is disposed once its text is written, and the collection and
            ' searcher are disposed after the loop.
            Mo.Dispose()
        Next
        Col.Dispose()
        Searcher.Dispose()

    End Sub

    Private Sub BtnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCopy.Click
        Clipboard.Clear()
        ' Replaces the clipboard contents with a fixed recipient header line followed by the
        ' current result text, then confirms with an information box.
        Clipboard.SetText("Mail To : serial.support@mail.example" + vbNewLine + vbNewLine + txtResult.Text)
        MsgBox("تم نسخ البيانات ... يمكنك الان لصقها برسالة البريد الاكتروني الخاص بك وارسالها الينا   ", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
    End Sub

    Private Sub BtnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        ' On Yes, End stops the whole process at once rather than only closing this form.
        If MsgBox("هل تريد انهاء البرنامج", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then End
    End Sub
    End Class
