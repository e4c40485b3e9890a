Imports System.IO
Imports System.Linq
Imports TM_S1000Sample
Imports Xunit

' The Step7 jobs; 002's MainFormTests, linked in, run the Step2 jobs on this window.
Public Class Step7Tests

    ''' <summary>
    ''' The same feeder documents as MainFormTests, so both sets of tests scan identical data.
    ''' </summary>
    Const Doc1 As String = MainFormTests.Doc1
    Const Doc2 As String = MainFormTests.Doc2
    Const Unreadable As String = MainFormTests.Unreadable

    ''' <summary>Answers the Configure dialog with the endorsement and Confirmation, by the button named.</summary>
    Private Shared Sub Configure(ByVal f As MainForm, ByVal endorsement As String, ByVal confirmation As Boolean, ByVal button As String)
        ' The Ui timer runs Answer only on modal forms, so it must be in place before the click
        ' opens the dialog.
        Ui.Answer = Sub(d)
                        Ui.Find(d, "TextBoxEndorsement").Text = endorsement
                        CType(Ui.Find(d, "CheckBoxConfirmation"), CheckBox).Checked = confirmation
                        Ui.Click(d, button)
                    End Sub
        Ui.Click(f, "btnConfigure")
    End Sub

    Private Shared Function StatusForm() As DeviceStatusForm
        ' Nothing when no status window is open; throws if more than one is.
        Return Application.OpenForms.OfType(Of DeviceStatusForm)().SingleOrDefault()
    End Function

    <Fact>
    Public Sub ScanShowsTheOcrLineAndEnablesConfigureAndCleaningAgain()
        Using f As MainForm = Ui.Open(Function() New MainForm, Doc1, Doc2)
            Ui.Scan(f)
            ' 02 2 is the OCR line of Doc2, the last document fed, so the box holds the last
            ' document's line.
            Assert.Equal("02 2", Ui.Find(f, "TextBoxOcr").Text)
            Assert.True(Ui.Find(f, "btnConfigure").Enabled AndAlso Ui.Find(f, "btnCleaning").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConfigureOkPrintsTheEndorsementAndCancelKeepsIt()
        Using f As MainForm = Ui.Open(Function() New MainForm, Doc1, Doc2)
            Configure(f, "PAID", False, "btnOK")
            ' VOID is typed but cancelled, so Confirmation stays off and both documents still
            ' print PAID.
            Configure(f, "VOID", True, "btnCancel")
            Ui.Scan(f)
            Assert.Equal("print: 1 PAID" & vbLf & "print: 2 PAID" & vbLf, Ui.Printed.ToString().Replace(vbCr, ""))
        End Using
    End Sub

    <Fact>
    Public Sub ConfirmationShowsTheReadErrorOkGoesOnAndNoEndsTheScan()
        Using f As MainForm = Ui.Open(Function() New MainForm, Doc1, Unreadable, Doc2, Doc1)
            Configure(f, "", True, "btnOK")
            Dim errors As New List(Of Boolean)
            Ui.Answer = Sub(d)
                            errors.Add(Ui.Find(d, "LabelError").Visible)
                            If errors.Count = 2 Then Ui.Find(d, "TextBoxEndorsement").Text = "SEEN"
                            ' The first dialog is for Doc1, the second for Unreadable, where SEEN
                            ' is typed before OK, and the third, for Doc2, is answered NO.
                            Ui.Click(d, If(errors.Count = 3, "btnNO", "btnOK"))
                        End Sub
            Ui.Scan(f)
            ' The fourth document is never asked about, since NO ended the scan.
            Assert.Equal({False, True, False}, errors)
            ' Only transaction 2 prints: document 1 had the empty endorsement and the third was
            ' answered NO.
            Assert.Equal("print: 2 SEEN", Ui.Printed.ToString().Trim())
            Assert.StartsWith("TM-S1000SampleStep7 - Scan Complete(3 @", f.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceStatusShowsTheStatusAndOpensAgainAfterClosing()
        Using f As MainForm = Ui.Open(Function() New MainForm, New String() {})
            Ui.Click(f, "btnDeviceStatus")
            Dim first As DeviceStatusForm = StatusForm()
            Assert.Equal("NoPaper", Ui.Find(first, "LabelStatus").Text)
            first.Close()
            Ui.Click(f, "btnDeviceStatus")
            ' After closing, the button opens a new window rather than reusing the closed one.
            Assert.NotSame(first, StatusForm())
            StatusForm().Close()
        End Using
    End Sub

    <Fact>
    Public Sub StopBuzzerClearsTheBuzzerOfAnUnreadableDocument()
        Using f As MainForm = Ui.Open(Function() New MainForm, Unreadable)
            Ui.Click(f, "btnDeviceStatus")
            ' The label comes from the window opened before the scan, so the device's status
            ' events must update it in place.
            Dim status As Control = Ui.Find(StatusForm(), "LabelStatus")
            Ui.Scan(f)
            Assert.Equal("Buzzer", status.Text)
            Ui.Click(f, "ButtonStopBuzzer")
            ' Status changes reach the window through BeginInvoke, so the message loop runs until
            ' the label shows None.
            Ui.Until(Function() status.Text = "None")
            StatusForm().Close()
        End Using
    End Sub

    <Fact>
    Public Sub CleaningRunsWithPaperAndShowsAnErrorWithout()
        Using f As MainForm = Ui.Open(Function() New MainForm, Doc1)
            Ui.Click(f, "btnCleaning")
            Assert.Equal("cleaning", Ui.Printed.ToString().Trim())
            ' With the only document removed the feeder is empty, so the second cleaning shows
            ' ErrNoPaper, which the timer closes because Answer is Nothing.
            File.Delete(Path.Combine(Environment.GetEnvironmentVariable("MFDEVICE_FEEDER"), "1.txt"))
            Ui.Click(f, "btnCleaning")
            Assert.Equal({"ErrNoPaper"}, Ui.Dialogs)
        End Using
    End Sub

End Class
