''' <summary>
''' Main window of a report tool. It collects .tdl files whose first line holds the FIELDTMC-V1
''' header, fills the start and end controls from the first file accepted, and builds a report on a
''' worker thread. Files arrive from the command line, the open dialog or a drop, and all three
''' paths run the same check, enable the panels on the first file and read that file's times. A run
''' goes startReport, select_TMC, execute_TMC, then genReportTMC on the worker. The worker cuts the
''' chosen range into 15-minute intervals, hands each file's reader to Helper_TMC, calls the
''' Helper_TMC steps in a fixed order and copies the result to the save path, reporting back to the
''' form through Invoke.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Replaced with an empty list at the start of each genReportTMC run, then filled by
    ''' createIntervals with consecutive rows.
    ''' </summary>
    Public Shared intervals As List(Of SimpleRow)
    ''' <summary>
    ''' Set by getStartTime and getEndTime from the controls on each run, not by getTimesFromFile,
    ''' whose locals of the same names hide these.
    ''' </summary>
    Public Shared startTime As Date
    Public Shared endTime As Date
    ''' <summary>
    ''' Starts each run as an empty list.
    ''' </summary>
    Public Shared log As List(Of Vehicle)
    Public Shared fname As String
    Public Shared fileType As String
    ''' <summary>
    ''' Holds whichever file readFiles opened last; each one is handed to Helper_TMC positioned just
    ''' past its header line.
    ''' </summary>
    Public Shared sr As IO.StreamReader
    Public Shared selectedFile As String
    ''' <summary>
    ''' Runs genReportTMC; execute_TMC makes a new thread for every run.
    ''' </summary>
    Public _worker As System.Threading.Thread
    Private CommandLineArguments() As String 'Contains Command Line Arguments
    Private scode As String
    ''' <summary>
    ''' The header a file must carry. looksLegit and readFiles only test that the first line
    ''' contains it, while startReport needs the first line to equal it exactly.
    ''' </summary>
    Const FIELDTMC1 As String = "FIELDTMC-V1"

    ''' <summary>
    ''' Index 0 of the argument array is the program's own path, so it never passes the ".tdl" test
    ''' as a .tdl file would.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OpenFileDialog1.Title = "Select TDL File"
        SaveFileDialog1.Title = "Save Report As..."
        CommandLineArguments = Environment.GetCommandLineArgs 'Retrive Command Line Arguments
        For i As Integer = 0 To CommandLineArguments.GetUpperBound(0) 'HERE'S THE LOOP THAT LOOPS THROUGH EACH COMMAND LINE ARGUMENT!
            ' This loose test only picks candidates; the exact, case-sensitive extension check and
            ' the header check follow.
            If CommandLineArguments(i).Contains(".tdl") Then
                Dim fname As String = CommandLineArguments(i)
                Dim f As New IO.FileInfo(fname)
                ' And does not short-circuit, so looksLegit opens the file even when the extension
                ' check fails.
                If (Me.looksLegit(fname) And f.Extension.Equals(".tdl")) Then
                    If Me.ListBox_Files.Items.Count = 0 Then
                        Me.enablePanels()
                    End If
                    If (Me.ListBox_Files.Items.Count = 0) Then 'This is the first file being added so read the time off from here.
                        getTimesFromFile(fname) 'Read the start and end times in the TDL file.
                    End If
                    Me.ListBox_Files.Items.Add(fname)
                Else
                    MsgBox("'" & fname & "'  does not appear to be a valid TDL file. It will not be added to the file list.", MsgBoxStyle.Information, "Problem Detected")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Steps from theStart by interval minutes while still before theEnd, then adds the end time as
    ''' a last boundary and makes one row per neighbouring pair. For 7:00 to 8:10 at 15 minutes the
    ''' boundaries are 7:00, 7:15 … 8:00, 8:10, giving five rows, the last only ten minutes long.
    ''' </summary>
    Public Sub createIntervals(ByVal interval As Integer, ByVal theEnd As Date, ByVal theStart As Date)
        Dim span As TimeSpan = New TimeSpan(0, interval, 0)
        Dim dateList As List(Of DateTime) = New List(Of DateTime)
        Dim d As DateTime = theStart
        ' Strict comparison, so a boundary equal to the end is not added here; the end is appended
        ' once below.
        While d.CompareTo(theEnd) < 0
            dateList.Add(d)
            d = d.Add(span)
        End While
        dateList.Add(endTime)
        ' Starting at 1 pairs each boundary with the one before it, so N boundaries yield N-1
        ' rows.
        For i As Integer = 1 To dateList.Count - 1
            Dim row As New SimpleRow
            row.startAtDate = dateList.Item(i - 1)
            row.endAtDate = dateList.Item(i)
            intervals.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' Fills the start and end controls from one file. Lines before "#DATASTARTS" are skipped. The
    ''' first field of the first data row is the start; the end is the latest first field of any
    ''' later row. A row whose first field is not a date, such as a blank line, is skipped.
    ''' </summary>
    Public Sub getTimesFromFile(ByVal fname As String)
        Dim counter As Integer = 1
        ' These locals hide the shared startTime and endTime, so this method changes only the
        ' controls. They start from the pickers, so a file with no data row keeps their dates.
        Dim startTime As DateTime = Me.DateTimePicker1.Value
        Dim endTime As Date = Me.DateTimePicker2.Value
        Dim sr As New IO.StreamReader(fname)
        sr.ReadLine() ' The header line.
        Dim td As DateTime, start_hour As Integer, end_hour As Integer
        Dim end_date As DateTime
        Dim startFields As String(), endFields As String()
        Dim minuteOfStart As Integer, minuteOfEnd As Integer

        Do While sr.EndOfStream = False
            ' The inner loop reads to the end of the file, so only the first marker counts and the
            ' outer loop stops after it.
            If ((sr.ReadLine()).Equals("#DATASTARTS")) Then
                Do While sr.EndOfStream = False
                    ' counter stays 1 until a row parses, because Continue Do skips the increment;
                    ' leading blank or bad rows therefore never become the start.
                    If (counter = 1) Then
                        startFields = sr.ReadLine().Split(",")
                        If Not Date.TryParse(startFields(0), startTime) Then Continue Do
                        endTime = startTime
                    Else
                        endFields = sr.ReadLine().Split(",")
                        ' The end is the latest date seen, not the last row. With rows 8:05, 8:20,
                        ' 8:10, the end is 8:20.
                        If Not Date.TryParse(endFields(0), end_date) Then Continue Do
                        If end_date.CompareTo(endTime) > 0 Then
                            endTime = end_date
                        End If
                    End If

                    counter += 1
                Loop
            End If
        Loop
        ''''''''''START TIME''''''''''''
        td = startTime
        Me.DateTimePicker1.Value = td
        start_hour = td.Hour
        ' Turns a 24-hour value into a 1–12 index plus AM/PM: hour 0 gives index 11 AM, hour 9
        ' gives index 8 AM, hour 12 gives index 11 PM, and hour 15 gives index 2 PM.
        If start_hour = 0 Then
            Me.cmbHour1.SelectedIndex = 11
            Me.cmbPeriod1.SelectedIndex = 0
        ElseIf start_hour < 12 Then
            Me.cmbHour1.SelectedIndex = start_hour - 1
            Me.cmbPeriod1.SelectedIndex = 0
        ElseIf start_hour = 12 Then
            Me.cmbHour1.SelectedIndex = 11
            Me.cmbPeriod1.SelectedIndex = 1
        Else
            Me.cmbHour1.SelectedIndex = start_hour - 13
            Me.cmbPeriod1.SelectedIndex = 1
        End If
        minuteOfStart = td.Minute
        ' Rounds the start minute down to a multiple of 5, so 7:43 gives 40.
        Me.cmbMinute1.SelectedIndex = Int(minuteOfStart / 5) * 5

        ''END TIME''''''''''''''''
        td = endTime
        Me.DateTimePicker2.Value = td
        end_hour = td.Hour
        If end_hour = 0 Then
            Me.cmbHour2.SelectedIndex = 11
            Me.cmbPeriod2.SelectedIndex = 0
        ElseIf end_hour < 12 Then
            Me.cmbHour2.SelectedIndex = end_hour - 1
            Me.cmbPeriod2.SelectedIndex = 0
        ElseIf end_hour = 12 Then
            Me.cmbHour2.SelectedIndex = 11
            Me.cmbPeriod2.SelectedIndex = 1
        Else
            Me.cmbHour2.SelectedIndex = end_hour - 13
            Me.cmbPeriod2.SelectedIndex = 1
        End If
        minuteOfEnd = td.Minute
        ' Rounds the end minute up to the next multiple of 5 even when it is already one: 8:12
        ' gives 15, 8:10 gives 15, and 8:57 gives 60.
        minuteOfEnd = Int((minuteOfEnd + 5) / 5) * 5
        ' 60 cannot be shown, so the end moves to minute 0 of the next hour. At 23:58 the added
        ' hour also changes the date, giving 12:00 AM the next day, which is why the date picker
        ' is set again.
        If minuteOfEnd > 55 Then
            td = td.AddHours(1)
            end_hour = td.Hour
            If end_hour = 0 Then
                Me.cmbHour2.SelectedIndex = 11
                Me.cmbPeriod2.SelectedIndex = 0
            ElseIf end_hour < 12 Then
                Me.cmbHour2.SelectedIndex = end_hour - 1
                Me.cmbPeriod2.SelectedIndex = 0
            ElseIf end_hour = 12 Then
                Me.cmbHour2.SelectedIndex = 11
                Me.cmbPeriod2.SelectedIndex = 1
            Else
                Me.cmbHour2.SelectedIndex = end_hour - 13
                Me.cmbPeriod2.SelectedIndex = 1
            End If
            Me.DateTimePicker2.Value = td
            Me.cmbMinute2.SelectedIndex = 0
        Else
            Me.cmbMinute2.SelectedIndex = minuteOfEnd
        End If
        sr.Close()
    End Sub

    ''' <summary>
    ''' Reads only the first line of the first listed file; Exit For stops after one pass. With an
    ''' empty list it returns whatever scode held before, which startReport never reaches.
    ''' </summary>
    Public Function getStudyCode() As String
        For i As Integer = 0 To Me.ListBox_Files.Items.Count - 1
            Form1.fname = Me.ListBox_Files.Items(i)
            Form1.sr = New IO.StreamReader(Form1.fname)
            Me.scode = sr.ReadLine()
            sr.Close()
            Exit For
        Next
        Return Me.scode
    End Function
    Public Sub showMsgBoxP(ByVal title As String, ByVal msg As String)
        MsgBox(msg, MsgBoxStyle.Exclamation, title)
    End Sub
    ''' <summary>
    ''' Used only for the worker's failed time check; it re-enables the form disabled by execute_TMC
    ''' and always shows the fixed times message.
    ''' </summary>
    Public Sub showMsgBoxP(ByVal msg As String)
        Me.Enabled = True
        MsgBox("Start time needs to be before the end time. Change report range values and try again.", MsgBoxStyle.Exclamation, "Problem With Times Selected")
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through Invoke; it ends a successful run by re-enabling the form and
    ''' hiding the bar.
    ''' </summary>
    Public Sub reportCompleted(ByVal s As String)
        Me.Enabled = True
        Me.SL1.Text = "Report Created! Saved to: " & s
        Me.PB1.Visible = False
    End Sub
    ''' <summary>
    ''' Only the first file's header picks the report type. A first line that contains FIELDTMC-V1
    ''' but does not equal it passes looksLegit, yet here nothing happens.
    ''' </summary>
    Public Sub startReport()
        If Me.ListBox_Files.Items.Count > 0 Then
            Dim scode As String = Me.getStudyCode()
            If scode.Equals(FIELDTMC1) Then
                Me.select_TMC()
            End If
        Else
            Me.showMsgBoxP("No TDL Files", "There are no TDL files to process. The Report will not be generated.")
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on each file's own first line. Reading that line here leaves the reader at the
    ''' data for Helper_TMC, so the two must not both read the header.
    ''' </summary>
    Public Sub readFiles()
        For i As Integer = 0 To Me.ListBox_Files.Items.Count - 1
            fname = Me.ListBox_Files.Items(i)
            sr = New IO.StreamReader(fname)
            fileType = sr.ReadLine()
            'Select the appropriate handler
            If fileType.Contains(FIELDTMC1) Then 'Version 1 of our Almighty Travel Demand File Format
                Report_Generator.Helper_TMC.readFiles_TMC(sr) 'Call the helper sub for this version.
            End If
        Next 'Start reading the next file
    End Sub
    ''' <summary>
    ''' Accepts several files at once; each is checked on its own, and a rejected file does not stop
    ''' the rest.
    ''' </summary>
    Public Sub openFiles()
        If (Me.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            For i As Integer = 0 To OpenFileDialog1.FileNames.Count - 1
                selectedFile = OpenFileDialog1.FileNames.ElementAt(i)
                Dim f As New IO.FileInfo(selectedFile)
                If (Me.looksLegit(selectedFile) And f.Extension.Equals(".tdl")) Then
                    If Me.ListBox_Files.Items.Count = 0 Then
                        Me.enablePanels()
                    End If
                    If (Me.ListBox_Files.Items.Count = 0) Then 'This is the first file being added so read the time off from here.
                        getTimesFromFile(selectedFile) 'Read the start and end times in the TDL file.
                    End If
                    Me.ListBox_Files.Items.Add(selectedFile)
                Else
                    MsgBox("'" & selectedFile & "'  does not appear to be a valid TDL file. It will not be added to the file list.", MsgBoxStyle.Information, "Problem Detected")
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fixes the interval at 15 minutes, which flows into createIntervals and the Helper_TMC steps.
    ''' </summary>
    Public Sub select_TMC()
        execute_TMC(15)
    End Sub
    Public Sub execute_TMC(ByVal interval As Integer)
        If (Me.SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            ' The report runs on its own thread so the form keeps showing its progress. The form
            ' takes no input until reportCompleted or showMsgBoxP ends the run, as the report reads
            ' the file list and the range. Start passes the interval through as the minutes argument.
            Me._worker = New System.Threading.Thread(AddressOf genReportTMC)
            Me.Enabled = False
            _worker.Start(interval)
        End If
    End Sub
    Public Sub genReportTMC(ByVal interval As Integer)
        ' Turns off the cross-thread check for the whole process, so control access from this
        ' worker does not raise an exception.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Dim outputPath As String = Me.SaveFileDialog1.FileName
        log = New List(Of Vehicle)
        intervals = New List(Of SimpleRow)
        ' These read the combo boxes and pickers from the worker thread, while the form is
        ' disabled so they cannot change mid-run.
        Me.getStartTime() 'Start Time
        Me.getEndTime()

        ' Equal times fail this test as well, so a zero-length range also ends in the message box.
        If (Form1.startTime.CompareTo(Form1.endTime) < 0) Then
            Me.updateProgress("Creating Count Intervals", 1)
            Me.createIntervals(interval, Form1.endTime, Form1.startTime)
            Me.updateProgress("Processing TDL Files", 5)
            Me.readFiles()
            ' The order matters: intervals must exist and every file must be read before vehicles
            ' can be assigned to intervals, and banks are filled only after the workbook is ready.
            Me.updateProgress("Assigning Vehicles to Intervals", 10)
            Helper_TMC.assignVehTointervals()

            Me.updateProgress("Preparing Excel File", 45)
            Helper_TMC.getExcelFileReady(interval)
            Me.updateProgress("Assigning Vehicles to Corresponding Banks", 50)
            Helper_TMC.populateBanks()
            Helper_TMC.findPeakHour(interval)
            Me.updateProgress("Doing Some Final Cleanup", 95)
            Helper_TMC.setApproachNames(interval)
            ' The date shown in the report comes from the start picker only, even if the range
            ' ends on a later day.
            Helper_TMC.dateValue = Me.DateTimePicker1.Value.ToLongDateString()
            Helper_TMC.setStudyInfo()
            ' Sets the workbook to recalculate every formula when it is next opened, since the
            ' values were written without computing them; it is set before Spreadsheet_Close.
            Report_Generator.ExcelStuff.ssd.WorkbookPart.Workbook.CalculationProperties.FullCalculationOnLoad = True
            Report_Generator.ExcelStuff.Spreadsheet_Close()
            ' The report reaches the user by copying the file at this path over the chosen save
            ' path, overwriting any existing file, only after Spreadsheet_Close has run.
            Dim templatePath As String = System.Windows.Forms.Application.UserAppDataPath & "\Template.dll"
            IO.File.Copy(templatePath, outputPath, True)
            Me.Invoke(New UpdateDelegate(AddressOf reportCompleted), New Object() {outputPath})
        Else
            ' The string passed is not shown; this overload displays its own fixed text.
            Me.Invoke(New UpdateDelegate(AddressOf showMsgBoxP), New Object() {"Nothing"})
        End If

    End Sub
    ''' <summary>
    ''' Sets the shared startTime from the start controls, the inverse of getTimesFromFile: 12 AM is
    ''' hour 0, 12 PM is hour 12, and the other PM hours add 12.
    ''' </summary>
    Public Sub getStartTime()
        Dim hour As Integer = CInt(Me.cmbHour1.Text) Mod 12
        If Me.cmbPeriod1.Text = "PM" Then hour = hour + 12
        Form1.startTime = Me.DateTimePicker1.Value.Date.AddHours(hour).AddMinutes(CInt(Me.cmbMinute1.Text))
    End Sub
    ''' <summary>
    ''' Same conversion as getStartTime but on the second set of controls and the second picker's
    ''' date, so a range may run past midnight.
    ''' </summary>
    Public Sub getEndTime()
        Dim hour As Integer = CInt(Me.cmbHour2.Text) Mod 12
        If Me.cmbPeriod2.Text = "PM" Then hour = hour + 12
        Form1.endTime = Me.DateTimePicker2.Value.Date.AddHours(hour).AddMinutes(CInt(Me.cmbMinute2.Text))
    End Sub
    ''' <summary>
    ''' Removing the last file disables the panels; the time controls keep the values read from it,
    ''' and the next file added refills them since the list is then empty.
    ''' </summary>
    Public Sub deleteSelected()
        If (Me.ListBox_Files.Items.Count > 0) Then
            If Me.ListBox_Files.SelectedIndex >= 0 Then
                Me.ListBox_Files.Items.RemoveAt(Me.ListBox_Files.SelectedIndex)
            End If
            If Me.ListBox_Files.Items.Count = 0 Then
                Me.disablePanels()
            End If
        Else
            MsgBox("The list of files is empty. Nothing can be removed.", MsgBoxStyle.Exclamation, "Nothing to Remove")
        End If

    End Sub
    ''' <summary>
    ''' Adding a file after this reads its times again, because the list is empty.
    ''' </summary>
    Public Sub clearList()
        Me.ListBox_Files.Items.Clear()
        Me.disablePanels()
    End Sub
    ''' <summary>
    ''' The add paths call this on the first accepted file; deleteSelected and clearList call
    ''' disablePanels when the list empties.
    ''' </summary>
    Public Sub enablePanels()
        Me.Panel1.Enabled = True
        Me.Panel2.Enabled = True
    End Sub
    Public Sub disablePanels()
        Me.Panel1.Enabled = False
        Me.Panel2.Enabled = False
    End Sub
    Private Sub ListBox_Files_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_Files.DragDrop
        Me.ListBox_Files.BackColor = Color.White
        ' Mono hands a drop to a disabled form too, so none is taken while a report runs.
        If Not Me.Enabled Then Exit Sub
        ' DragEnter allows only file drops, so the data is the array of dropped paths.
        Dim aryFiles() As String = CType(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop, False), String())
        For i As Integer = 0 To aryFiles.Length - 1
            Dim f As New IO.FileInfo(aryFiles(i))
            If (Me.looksLegit(aryFiles(i)) And f.Extension.Equals(".tdl")) Then
                If Me.ListBox_Files.Items.Count = 0 Then
                    Me.enablePanels()
                End If
                If (Me.ListBox_Files.Items.Count = 0) Then 'This is the first file being added so read the time off from here.
                    getTimesFromFile(aryFiles(i)) 'Read the start and end times in the TDL file.
                End If
                Me.ListBox_Files.Items.Add(aryFiles(i))
            Else
                MsgBox("'" & aryFiles(i) & "'  does not appear to be a valid TDL file. It will not be added to the file list.", MsgBoxStyle.Information, "Problem Detected")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Highlights the list while files hover; DragLeave and DragDrop restore white.
    ''' </summary>
    Private Sub ListBox_Files_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_Files.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
            Me.ListBox_Files.BackColor = Color.LightSalmon
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    ''' <summary>
    ''' Accepts a file when its first line contains the header. For an empty file ReadLine returns
    ''' Nothing, the ?. gives Nothing, and the If treats that as false.
    ''' </summary>
    Private Function looksLegit(ByVal f As String) As Boolean
        Dim reader As IO.StreamReader = New IO.StreamReader(f)
        Dim isLegit As Boolean
        isLegit = False
        If reader.ReadLine()?.Contains(FIELDTMC1) Then
            isLegit = True
        End If
        reader.Close() 'Close this file opened to check for the header
        Return isLegit
    End Function

    Private Sub ListBox_Files_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox_Files.DragLeave
        Me.ListBox_Files.BackColor = Color.White
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.openFiles()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.clearList()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.deleteSelected()
    End Sub

    Private Sub btnGenerateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateReport.Click
        Me.startReport()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Me.openFiles()
    End Sub

    Private Sub Menu_GenerateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_GenerateReport.Click
        Me.startReport()
    End Sub

    Private Sub SupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupportToolStripMenuItem.Click
        MsgBox("If you have problems or questions contact support@solredor.example", MsgBoxStyle.Information, "Need Help?")
    End Sub

    ''' <summary>
    ''' Opens Explorer on a Plugins folder beside the executable; no Handles clause is attached
    ''' here.
    ''' </summary>
    Private Sub ShowPluginsFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fi As New IO.FileInfo(Windows.Forms.Application.ExecutablePath)
        Dim dirName As String = fi.DirectoryName
        dirName = dirName & ("\Plugins\")
        System.Diagnostics.Process.Start("explorer.exe", dirName)

    End Sub
    ''' <summary>
    ''' One string argument serves progress values, status text, the save path and the message box;
    ''' when bound to setPBarValue, Visual Basic converts the string back to an Integer.
    ''' </summary>
    Public Delegate Sub UpdateDelegate(ByVal s As String)

    ''' <summary>
    ''' Sends the value as a string to fit UpdateDelegate; Invoke blocks the worker until the UI
    ''' thread has set it.
    ''' </summary>
    Public Sub updateProgress(ByVal p As Integer)
        Me.Invoke(New UpdateDelegate(AddressOf setPBarValue), CStr(p))
    End Sub
    Public Sub updateProgress(ByVal msg As String, ByVal p As Integer)
        Me.Invoke(New UpdateDelegate(AddressOf setPBarValue), CStr(p))
        Me.Invoke(New UpdateDelegate(AddressOf setSStripText), msg)
    End Sub
    Public Sub setPBarValue(ByVal p As Integer)
        Me.StatusStrip1.Refresh()
        ' A ProgressBar rejects a value outside its Minimum to Maximum range.
        Me.PB1.Value = p
        Me.PB1.Visible = True
        Me.StatusStrip1.Refresh()
    End Sub
    Public Sub setSStripText(ByVal msg As String)
        Me.StatusStrip1.Refresh()
        Me.SL1.Text = msg
        Me.StatusStrip1.Refresh()
    End Sub
    ''' <summary>
    ''' Maps a fraction p of a sub-task onto the range lb to ub. Every branch does the same thing,
    ''' so the bar moves only when p is above 0.1. For p 0.5, lb 10, ub 45: Int(35 × 0.5) is 17,
    ''' giving 27.
    ''' </summary>
    Public Sub showPartialProgress(ByVal p As Double, ByVal lb As Integer, ByVal ub As Integer)
        Dim partValue As Integer = CType(Int((ub - lb) * p), Integer)
        If (p > 0.9) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.8) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.7) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.6) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.5) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.4) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.3) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.2) Then
            Me.updateProgress(lb + partValue)
        ElseIf (p > 0.1) Then
            Me.updateProgress(lb + partValue)
        End If
    End Sub
    ''' <summary>
    ''' Same mapping as the overload above but also updates the status text; at p 0.1 or below
    ''' neither the bar nor the text changes.
    ''' </summary>
    Public Sub showPartialProgress(ByVal p As Double, ByVal lb As Integer, ByVal ub As Integer, ByVal msg As String)
        Dim partValue As Integer = CType(Int((ub - lb) * p), Integer)
        If (p > 0.9) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.8) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.7) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.6) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.5) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.4) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.3) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.2) Then
            Me.updateProgress(msg, lb + partValue)
        ElseIf (p > 0.1) Then
            Me.updateProgress(msg, lb + partValue)
        End If
    End Sub
End Class
