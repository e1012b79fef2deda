Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Drives Form1 as a user does, with a display (run under xvfb-run, MONO_IOMAP=all). The tests of
''' one class run one after another, as Form1 and the report share state.
''' </summary>
Public Class ReportGeneratorTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test writes its files into its own
    ''' directory under a GUID name. Names like "a.tdl" then never collide between tests.
    ''' </summary>
    Private ReadOnly dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rg-tests-" & Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>
    ''' Each of these lines shows up in the report checked below. Study Name goes to Computation B1,
    ''' Address and City go to B2 joined by ", ", and the four approach names go to the Combined and
    ''' Bank4 headings.
    ''' </summary>
    Private Const Header As String = "FIELDTMC-V1" & vbLf & "Study Name:Main at First" & vbLf & "Address:100 Main St" & vbLf & "City:Springfield" & vbLf &
        "Performed By:J. Doe" & vbLf & "NB:First North" & vbLf & "SB:First South" & vbLf & "EB:Main East" & vbLf & "WB:Main West" & vbLf & "Weather:dry" & vbLf & "#DATASTARTS"

    ' A busier last hour, 8:00 to 9:00, so that the peak hour is the last full window.
    Private ReadOnly study As String() = {"12/14/2026 07:00:05,N,T,1", "12/14/2026 07:15:00,E,L,2", "12/14/2026 07:20:00,W,R,3",
        "12/14/2026 07:30:00,S,U,4", "12/14/2026 07:31:00,N,P1,NV", "12/14/2026 08:00:00,E,T,1", "12/14/2026 08:05:00,E,T,1",
        "12/14/2026 08:15:00,E,T,1", "12/14/2026 08:20:00,E,T,1", "12/14/2026 08:30:00,E,T,1", "12/14/2026 08:35:00,E,T,1",
        "12/14/2026 08:45:00,E,T,1", "12/14/2026 08:50:00,E,P2,NV", "12/14/2026 08:58:00,E,T,2"}

    ''' <summary>
    ''' The constructor runs before every test, so the template is in place before any report is
    ''' generated.
    ''' </summary>
    Public Sub New()
        ' The program finds its template beside its executable, which under the test host is the host.
        Dim hostDir As String = IO.Path.GetDirectoryName(Application.ExecutablePath)
        ' The overwrite flag lets the copy from an earlier test or run be replaced without an
        ' error.
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReportTemplate15.dll"), IO.Path.Combine(hostDir, "ReportTemplate15.dll"), True)
    End Sub

    ''' <summary>
    ''' This writes the header line(s), the data lines and a trailing line feed. Passing a different
    ''' first text makes a file the form must refuse.
    ''' </summary>
    Private Function tdl(ByVal name As String, ByVal lines As String(), Optional ByVal first As String = Header) As String
        Dim path As String = IO.Path.Combine(dir, name)
        IO.File.WriteAllText(path, first & vbLf & String.Join(vbLf, lines) & vbLf)
        Return path
    End Function

    ''' <summary>
    ''' The form is shown so that its Visible state and message boxes owned by it behave as in
    ''' normal use.
    ''' </summary>
    Private Shared Function openForm() As Form1
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' A real drag cannot be scripted, so this builds FileDrop data and calls the private handler
    ''' by reflection. If the handler is renamed, GetMethod returns Nothing and Invoke throws.
    ''' </summary>
    Private Shared Sub drop(ByVal f As Form1, ParamArray paths As String())
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
        GetType(Form1).GetMethod("ListBox_Files_DragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.ListBox_Files, e})
    End Sub

    ''' <summary>Runs action, closes (or accepts) the message box or dialog it shows and returns that box's title.</summary>
    Private Shared Function messageTitle(ByVal owner As Form, ByVal action As Action, Optional ByVal accept As Boolean = False) As String
        ' If the action shows no box, the timer never finds one and this stays Nothing; the
        ' refused second report relies on that.
        Dim title As String = Nothing
        Dim t As New Timer With {.Interval = 200}
        ' A modal box runs its own message loop, so this Tick still fires while action is blocked.
        ' It closes every open form except the owner, and the title of the last one closed is
        ' kept.
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o IsNot owner).ToList()
                                   title = box.Text
                                   ' With accept, the box's default button is clicked, which lets
                                   ' a save dialog proceed instead of being cancelled.
                                   If accept Then box.AcceptButton.PerformClick() Else box.Close()
                               Next
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return title
    End Function

    ''' <summary>
    ''' This calls the report method directly with 15, so no save dialog is shown; the tests then
    ''' open the report at the FileName set here.
    ''' </summary>
    Private Shared Function report(ByVal f As Form1, ByVal path As String) As String
        f.SaveFileDialog1.FileName = path
        f.genReportTMC(15)
        Return path
    End Function

    Private Shared Function cell(ByVal doc As SpreadsheetDocument, ByVal sheetName As String, ByVal ref As String) As String
        Dim s As Sheet = doc.WorkbookPart.Workbook.Descendants(Of Sheet)().First(Function(x) x.Name.Value = sheetName)
        Dim c As Cell = CType(doc.WorkbookPart.GetPartById(s.Id.Value), WorksheetPart).Worksheet.Descendants(Of Cell)().FirstOrDefault(Function(x) x.CellReference.Value = ref)
        ' For a formula cell with no cached value, InnerText is the formula text, which is why
        ' "SUM(D15:D18)" is compared as a string below.
        Return If(c Is Nothing, Nothing, c.InnerText)
    End Function

    <Fact>
    Public Sub StartOpensTheMainWindowWithNoFiles()
        Dim f As Form1 = openForm()
        Assert.True(f.Visible)
        Assert.Equal(0, f.ListBox_Files.Items.Count)
        Assert.False(f.Panel1.Enabled)
        Assert.Equal(16, f.Icon.Width)
        ' Generating with an empty list shows a box rather than a save dialog.
        Assert.Equal("No TDL Files", messageTitle(f, AddressOf f.btnGenerateReport.PerformClick))
        f.Close()
    End Sub

    <Fact>
    Public Sub DroppedFilesAreCheckedAndTheFirstSetsTheRange()
        Dim f As Form1 = openForm()
        Dim other As String = tdl("other.txt", {"x"}, "not a count file")
        ' The file's first line is not the expected header, so it is refused and never listed.
        Assert.Equal("Problem Detected", messageTitle(f, Sub() drop(f, other)))
        Assert.Equal(0, f.ListBox_Files.Items.Count)

        ' 7:43 is rounded down to 7:40; 8:43 is rounded up to 8:45.
        drop(f, tdl("a.tdl", {"12/14/2026 07:43:10,N,T,1", "12/14/2026 08:43:00,N,T,1"}), tdl("b.tdl", {"12/14/2026 01:00:00,N,T,1", "12/14/2026 03:00:00,N,T,1"}))
        Assert.Equal(2, f.ListBox_Files.Items.Count)
        ' Only the first file sets the range; b.tdl's 1:00 to 3:00 does not change the controls.
        Assert.True(f.Panel1.Enabled And f.Panel2.Enabled)
        Assert.Equal({"07", "40", "AM", "08", "45", "AM"}, {f.cmbHour1.Text, f.cmbMinute1.Text, f.cmbPeriod1.Text, f.cmbHour2.Text, f.cmbMinute2.Text, f.cmbPeriod2.Text})

        ' An end at 11:57 PM rolls into 12:00 AM of the next day.
        f.clearList()
        drop(f, tdl("c.tdl", {"12/14/2026 13:05:00,N,T,1", "12/14/2026 23:57:00,N,T,1"}))
        Assert.Equal({"01", "05", "PM", "12", "00", "AM"}, {f.cmbHour1.Text, f.cmbMinute1.Text, f.cmbPeriod1.Text, f.cmbHour2.Text, f.cmbMinute2.Text, f.cmbPeriod2.Text})
        ' The 11:57 PM end rounds to midnight, so the end date picker moves to the next day, 15
        ' December.
        Assert.Equal(New Date(2026, 12, 15), f.DateTimePicker2.Value.Date)
        f.Close()
    End Sub

    <Fact>
    Public Sub RemoveAndClearEmptyTheListAndTurnThePanelsOff()
        Dim f As Form1 = openForm()
        drop(f, tdl("a.tdl", study), tdl("b.tdl", study))
        ' With no selection, Remove leaves both files in place.
        f.ListBox_Files.SelectedIndex = -1
        f.Button1.PerformClick()
        Assert.Equal(2, f.ListBox_Files.Items.Count)
        f.ListBox_Files.SelectedIndex = 0
        f.Button1.PerformClick()
        ' One file is still listed, so the panels stay on.
        Assert.True(f.Panel1.Enabled)
        f.ListBox_Files.SelectedIndex = 0
        f.Button1.PerformClick()
        Assert.Equal(0, f.ListBox_Files.Items.Count)
        Assert.False(f.Panel1.Enabled Or f.Panel2.Enabled)
        Assert.Equal("Nothing to Remove", messageTitle(f, AddressOf f.Button1.PerformClick))

        drop(f, tdl("a.tdl", study))
        ' Clear empties the list at once and turns both panels off, like removing the last file.
        f.Button3.PerformClick()
        Assert.Equal(0, f.ListBox_Files.Items.Count)
        Assert.False(f.Panel1.Enabled Or f.Panel2.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub ReportHoldsStudyCountsBanksAndThePeakHour()
        Dim f As Form1 = openForm()
        drop(f, tdl("study.tdl", study))
        Dim path As String = IO.Path.Combine(dir, "report.xlsx")
        f.SaveFileDialog1.FileName = path
        ' Accepting the save dialog starts the report on a worker thread, so the next three
        ' actions run while it is still busy.
        Assert.Equal("Save Report As...", messageTitle(f, AddressOf f.btnGenerateReport.PerformClick, True))
        ' While the report runs, a second report, Clear and a drop are refused.
        Dim again As String = messageTitle(f, AddressOf f.btnGenerateReport.PerformClick)
        f.Button3.PerformClick()
        drop(f, tdl("late.tdl", study))
        ' DoEvents keeps the UI thread pumping while waiting, so work the worker hands to the form
        ' can run and the join can finish.
        Do Until f._worker.Join(10)
            Application.DoEvents()
        Loop
        Assert.Null(again)
        ' The refused Clear and the refused drop leave exactly the one study file.
        Assert.Equal(1, f.ListBox_Files.Items.Count)
        Assert.Equal("Report Created! Saved to: " & path, f.SL1.Text)
        f.Close()

        Using doc As SpreadsheetDocument = SpreadsheetDocument.Open(path, False)
            Assert.Equal({"Main at First", "100 Main St, Springfield", "J. Doe", New Date(2026, 12, 14).ToLongDateString()},
                         {cell(doc, "Computation", "B1"), cell(doc, "Computation", "B2"), cell(doc, "Computation", "B3"), cell(doc, "Computation", "B4")})
            Assert.Equal({"Main East", "Main West", "First North", "First South"}, {cell(doc, "Combined", "B2"), cell(doc, "Combined", "H2"), cell(doc, "Combined", "N2"), cell(doc, "Combined", "T2")})
            Assert.Equal({"Main East", "Main West", "First North", "First South"}, {cell(doc, "Bank4", "B2"), cell(doc, "Bank4", "F2"), cell(doc, "Bank4", "J2"), cell(doc, "Bank4", "N2")})

            ' 7:00 AM to 9:00 AM is eight rows; a vehicle on 7:15 counts from 7:15.
            Assert.Equal("7:00 AM - 7:15 AM", cell(doc, "Combined", "A4"))
            Assert.Equal("8:45 AM - 9:00 AM", cell(doc, "Combined", "A11"))
            Assert.Null(cell(doc, "Combined", "A12"))
            ' A vehicle at 7:15:00 counts in row 5 (7:15 to 7:30) and not row 4, since an interval
            ' includes its start and excludes its end.
            Assert.Equal({"1", "1", "1", "1", "1", "0"}, {cell(doc, "Combined", "P4"), cell(doc, "Combined", "C5"), cell(doc, "Combined", "K5"), cell(doc, "Combined", "T6"), cell(doc, "Combined", "R6"), cell(doc, "Combined", "C4")})
            Assert.Equal({"1", "1", "1", "1"}, {cell(doc, "Bank1", "L4"), cell(doc, "Bank2", "C5"), cell(doc, "Bank3", "I5"), cell(doc, "Bank4", "N6")})
            Assert.Equal({"0", "0"}, {cell(doc, "Bank1", "C5"), cell(doc, "Bank2", "L4")})

            ' The busiest hour is the last one: 8 vehicles, 7 of class 1 and 1 of class 2, and 1 pedestrian.
            Assert.Equal({"8:00 AM - 8:15 AM", "2", "8:45 AM - 9:00 AM", "8:00 AM - 9:00 AM", "SUM(D15:D18)", "SUM(Y15:Y18)"},
                         {cell(doc, "Summary", "A15"), cell(doc, "Summary", "D15"), cell(doc, "Summary", "A18"), cell(doc, "Summary", "A19"), cell(doc, "Summary", "D19"), cell(doc, "Summary", "Y19")})
            ' The 8:00 hour holds seven class 1 vehicles and one class 2 vehicle, 8 in all. That
            ' gives shares of 7 / 8 = 0.875 and 1 / 8 = 0.125, with 1 pedestrian and zeros for the
            ' classes not seen.
            Assert.Equal({8.0, 1.0, 0.875, 0.125, 0.0, 0.0}, {"AE5", "AE11", "AE7", "AF7", "AE9", "AF9"}.Select(Function(r) Double.Parse(cell(doc, "Summary", r), Globalization.CultureInfo.InvariantCulture)).ToArray())
            ' Formulas are written with no cached values, so Excel must recalculate them all when
            ' the file opens.
            Assert.True(doc.WorkbookPart.Workbook.CalculationProperties.FullCalculationOnLoad.Value)

            ' Excel refuses rows or cells out of order.
            For Each ws As WorksheetPart In doc.WorkbookPart.WorksheetParts
                ' These checks apply the same order that newCell keeps: rows by ascending index,
                ' then cells by shorter column name first and ordinal order after that, so Z comes
                ' before AA.
                Dim rows As UInteger() = ws.Worksheet.Descendants(Of Row)().Select(Function(r) r.RowIndex.Value).ToArray()
                Assert.Equal(rows.OrderBy(Function(r) r), rows)
                For Each r As Row In ws.Worksheet.Descendants(Of Row)()
                    Dim cols As String() = r.Elements(Of Cell)().Select(Function(c) c.CellReference.Value.TrimEnd("0123456789".ToCharArray())).ToArray()
                    Assert.Equal(cols.OrderBy(Function(c) c.Length).ThenBy(Function(c) c, StringComparer.Ordinal), cols)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReportCoversTheRangeSetInTheControls()
        Dim f As Form1 = openForm()
        drop(f, tdl("study.tdl", study))
        ' 12:00 PM to 1:45 PM is seven rows.
        f.cmbHour1.Text = "12" : f.cmbMinute1.Text = "00" : f.cmbPeriod1.Text = "PM"
        f.cmbHour2.Text = "01" : f.cmbMinute2.Text = "45" : f.cmbPeriod2.Text = "PM"
        ' The study has no events between noon and 1:45 PM, yet all seven interval rows are still
        ' written.
        Dim path As String = report(f, IO.Path.Combine(dir, "noon.xlsx"))
        Using doc As SpreadsheetDocument = SpreadsheetDocument.Open(path, False)
            Assert.Equal("12:00 PM - 12:15 PM", cell(doc, "Combined", "A4"))
            Assert.Equal("1:30 PM - 1:45 PM", cell(doc, "Combined", "A10"))
            Assert.Null(cell(doc, "Combined", "A11"))
        End Using

        ' An end that is not after the start writes no report.
        f.cmbHour2.Text = "12" : f.cmbMinute2.Text = "00"
        Dim refused As String = IO.Path.Combine(dir, "refused.xlsx")
        Assert.Equal("Problem With Times Selected", messageTitle(f, Sub() report(f, refused)))
        ' The refused range writes no file at all, not even an empty one.
        Assert.False(IO.File.Exists(refused))
        f.Close()
    End Sub

    <Fact>
    Public Sub ReportUnderOneHourHasNoPeakHour()
        Dim f As Form1 = openForm()
        drop(f, tdl("study.tdl", study))
        ' Ending at 7:45 leaves three 15-minute rows, fewer than the four an hour needs.
        f.cmbHour2.Text = "07" : f.cmbMinute2.Text = "45" : f.cmbPeriod2.Text = "AM"
        Dim path As String = IO.Path.Combine(dir, "short.xlsx")
        ' The peak hour warning does not stop the report: the workbook is still saved, just
        ' without the peak cells, so AE5 stays empty.
        Assert.Equal("Problem with Peak Hour", messageTitle(f, Sub() report(f, path)))
        Using doc As SpreadsheetDocument = SpreadsheetDocument.Open(path, False)
            Assert.Equal("7:30 AM - 7:45 AM", cell(doc, "Combined", "A6"))
            Assert.Null(cell(doc, "Summary", "AE5"))
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub HelpShowsSupportAndExitCloses()
        Dim f As Form1 = openForm()
        ' The help item shows a message box titled "Need Help?".
        Assert.Equal("Need Help?", messageTitle(f, AddressOf f.SupportToolStripMenuItem.PerformClick))
        f.ExitToolStripMenuItem.PerformClick()
        ' Exit closes the form, which disposes it.
        Assert.True(f.IsDisposed)
    End Sub
End Class
