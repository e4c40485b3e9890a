Imports TM_S1000Sample
Imports Xunit

' The Step2 jobs; 001 links this file and runs them on its Step7 window too.
Public Class MainFormTests

    ''' <summary>
    ''' Ui.Open turns each | into a line break, so each document is a MICR line and an OCR line;
    ''' Unreadable has a ? in its MICR line.
    ''' </summary>
    Public Const Doc1 As String = "MICR=T1T 11U 01|OCR=01 1"
    Public Const Doc2 As String = "MICR=T2T 22U 02|OCR=02 2"
    Public Const Unreadable As String = "MICR=T3T 3?U 03|OCR=03 3"

    <Fact>
    Public Sub ScanShowsEachDocumentAndTheCountInTheTitle()
        Using f As MainForm = Ui.Open(Function() New MainForm, Doc1, Doc2)
            Dim title As String = f.Text
            Dim shown As New List(Of String)
            ' Collects every text the MICR box takes; the expected list has exactly one entry per
            ' document, so any extra change, even to empty, fails it.
            AddHandler Ui.Find(f, "TextBoxMicr").TextChanged, Sub(s, e) shown.Add(CType(s, Control).Text)
            Ui.Scan(f)
            Assert.Equal({"T1T 11U 01", "T2T 22U 02"}, shown)
            ' The title is the original one with the document count and a DPM rate appended.
            Assert.Matches("^" & title & " - Scan Complete\(2 @ [0-9.]+ DPM \)$", f.Text)
            Assert.NotNull(CType(Ui.Find(f, "PictureBoxFront"), PictureBox).Image)
            Assert.NotNull(CType(Ui.Find(f, "PictureBoxBack"), PictureBox).Image)
            Assert.True(Ui.Find(f, "btnScan").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableMicrShowsItsTextAndTheError()
        Using f As MainForm = Ui.Open(Function() New MainForm, Unreadable)
            Ui.Scan(f)
            Assert.Equal("T3T 3?U 03 ( ErrMicrRead ) ", Ui.Find(f, "TextBoxMicr").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancelEndsTheScanAfterTheCurrentDocument()
        Using f As MainForm = Ui.Open(Function() New MainForm, Doc1, Doc2, Doc1)
            Dim title As String = f.Text
            Ui.Click(f, "btnScan")
            ' Cancel is clicked only once the first document is shown, so the count of 1 checks
            ' that the scan ends after the current document.
            Ui.Until(Function() Ui.Find(f, "TextBoxMicr").Text <> "")
            Ui.Click(f, "btnCancel")
            Ui.Until(Function() f.Text.Contains("Complete"))
            Assert.StartsWith(title & " - Scan Complete(1 @", f.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        ' No Using: Exit is expected to dispose the form itself.
        Dim f As MainForm = Ui.Open(Function() New MainForm, Doc1)
        Ui.Click(f, "btnExit")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub EmptyFeederShowsAnErrorAndScanStaysUsable()
        ' An empty array makes an empty feeder folder, unlike Nothing, which sets no folder at
        ' all.
        Using f As MainForm = Ui.Open(Function() New MainForm, New String() {})
            Ui.Scan(f)
            Assert.Equal({"ErrNoPaper"}, Ui.Dialogs)
            Assert.True(Ui.Find(f, "btnScan").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub NoDeviceShowsTheConnectErrorAtStart()
        Using f As MainForm = Ui.Open(Function() New MainForm, Nothing)
            Assert.Equal("ErrOpen", Ui.Dialogs(0))
        End Using
    End Sub

End Class
