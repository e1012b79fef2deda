' Turns a turning-movement count file into filled report sheets. readFiles_TMC reads the header
' into this module's study fields and turns each data line after the #DATASTARTS marker into a
' Vehicle in Form1.log. assignVehTointervals then counts each logged Vehicle into the first
' Form1.intervals row whose time span holds it, split by approach, movement and class.
' getExcelFileReady opens an editable copy of a template workbook. The set, populate and
' findPeakHour methods then write names, per-interval counts and peak-hour results, selecting each
' sheet with establishSheetObjects before writing through wsp. findPeakHour sums the per-interval
' counts, so it comes after the vehicles are assigned.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Module Helper_TMC


#Region "Fields"
    ''' <summary>
    ''' The four approach names come from header lines five to eight. setApproachNames writes them
    ''' to row 2 above each approach's block of columns.
    ''' </summary>
    Public approachName_NB As String
    Public approachName_SB As String
    Public approachName_EB As String
    Public approachName_WB As String
    ''' <summary>
    ''' Study details are filled from the header by readStudyInfo. setStudyInfo writes them to
    ''' column B of the Computation sheet, with address and city joined into one cell.
    ''' </summary>
    Public studyName As String
    Public studyAddress As String
    Public city As String
    Public performed As String
    Public dateValue As String
#End Region


#Region "Methods"
    ''' <summary>
    ''' The header is read first, so the stream must begin with the eight header lines. Lines after
    ''' the header but before a line exactly equal to "#DATASTARTS" are read and dropped. Every line
    ''' after the marker is passed to processLineTMC. The inner loop consumes the rest of the
    ''' stream, so the outer loop then ends. A file without the marker adds nothing to the log.
    ''' </summary>
    Public Sub readFiles_TMC(ByVal sr As StreamReader)
        readStudyInfo(sr)
        While sr.EndOfStream = False
            If sr.ReadLine.Equals("#DATASTARTS") Then
                While sr.EndOfStream = False
                    processLineTMC(sr.ReadLine)
                End While
            End If

        End While

    End Sub

    ''' <summary>
    ''' Each call fills the current wsp after establishSheetObjects points it at the named sheet, so
    ''' the sheet must be selected before the inserts.
    ''' </summary>
    Public Sub setStudyInfo()
        establishSheetObjects("Computation")
        InsertText(wsp, studyName, "B", 1)
        InsertText(wsp, studyAddress & ", " & city, "B", 2)
        InsertText(wsp, performed, "B", 3)
        InsertText(wsp, dateValue, "B", 4)
    End Sub

    ''' <summary>
    ''' Combined gives each approach six columns, so its names land in B, H, N and T. Each Bank
    ''' sheet gives an approach four columns, so the names land in B, F, J and N. These are the same
    ''' column starts the insertInto methods use for that approach's data.
    ''' </summary>
    Public Sub setApproachNames(ByVal interval As Integer)
        establishSheetObjects("Combined")
        InsertText(wsp, approachName_EB, "B", 2)
        InsertText(wsp, approachName_WB, "H", 2)
        InsertText(wsp, approachName_NB, "N", 2)
        InsertText(wsp, approachName_SB, "T", 2)

        establishSheetObjects("Bank1")
        InsertText(wsp, approachName_EB, "B", 2)
        InsertText(wsp, approachName_WB, "F", 2)
        InsertText(wsp, approachName_NB, "J", 2)
        InsertText(wsp, approachName_SB, "N", 2)

        establishSheetObjects("Bank2")
        InsertText(wsp, approachName_EB, "B", 2)
        InsertText(wsp, approachName_WB, "F", 2)
        InsertText(wsp, approachName_NB, "J", 2)
        InsertText(wsp, approachName_SB, "N", 2)

        establishSheetObjects("Bank3")
        InsertText(wsp, approachName_EB, "B", 2)
        InsertText(wsp, approachName_WB, "F", 2)
        InsertText(wsp, approachName_NB, "J", 2)
        InsertText(wsp, approachName_SB, "N", 2)

        establishSheetObjects("Bank4")
        InsertText(wsp, approachName_EB, "B", 2)
        InsertText(wsp, approachName_WB, "F", 2)
        InsertText(wsp, approachName_NB, "J", 2)
        InsertText(wsp, approachName_SB, "N", 2)

    End Sub

    ''' <summary>
    ''' Header lines are read in a fixed order: study name, address, city, performed, then NB, SB,
    ''' EB and WB names. Each value is the text between the first and second colon, so "Name:Main
    ''' St" yields "Main St" and any text after a second colon is lost. A header line with no colon
    ''' throws, because index 1 does not exist.
    ''' </summary>
    Public Sub readStudyInfo(ByVal sr As StreamReader)
        studyName = sr.ReadLine.Split(":")(1)
        studyAddress = sr.ReadLine.Split(":")(1)
        city = sr.ReadLine.Split(":")(1)
        performed = sr.ReadLine.Split(":")(1)
        approachName_NB = sr.ReadLine.Split(":")(1)
        approachName_SB = sr.ReadLine.Split(":")(1)
        approachName_EB = sr.ReadLine.Split(":")(1)
        approachName_WB = sr.ReadLine.Split(":")(1)

    End Sub

    Public Sub processLineTMC(ByVal linestr As String)

        ' A line whose first field is not a date, such as a blank line, is skipped. Any other line
        ' with fewer than four comma-separated fields throws when indexing split.
        Dim split As String() = linestr.Split(",")

        ' A non-date first field, such as a heading row, makes TryParse fail and skips the line
        ' before fields 1 to 3 are read.
        Dim dstring As String = split(0)
        If Not DateTime.TryParse(dstring, Nothing) Then Exit Sub
        ' The three code fields are joined without separators, so fields "E", "L", "2" become
        ' "EL2", which assignToRow counts in ebl_t.
        Dim dccstring As String = split(1) & split(2) & split(3)
        ' DateTime.Parse uses the current culture, so the timestamp format in the file must suit
        ' the machine's settings.
        Dim d As DateTime = DateTime.Parse(dstring)


        Dim v As New Vehicle

        v.dval = d
        v.code = dccstring

        ' Vehicles are only logged here; assigning them to intervals happens later in
        ' assignVehTointervals.
        Form1.log.Add(v)


    End Sub

    ''' <summary>
    ''' Data spanning less than an hour from Form1.startTime to Form1.endTime gets a message box
    ''' instead of peak-hour output. Otherwise the method computes each interval's total and each
    ''' rolling one-hour sum, then picks the busiest hour. It writes that hour's rows, totals, class
    ''' shares and sum formulas to the Summary sheet and saves it.
    ''' </summary>
    Public Sub findPeakHour(ByVal interval As Integer)

        If (Form1.endTime - Form1.startTime).TotalHours >= 1 Then
            For K As Integer = 0 To Form1.intervals.Count() - 1
                ' Totals are cached in each row so the moving-sum loop below reads a stored value.
                Form1.intervals(K).total = Form1.intervals(K).getTotalVehicles

            Next
            ' The interval is in minutes, so 15 gives 4 intervals per hour and 5 gives 12.
            Dim intervalsPerHour As Integer = CInt(60 / interval)


            ' Window starts run from 0 to Count - intervalsPerHour. With 12 fifteen-minute intervals
            ' that is starts 0 to 8, each summing four consecutive totals. For example, start 2 sums
            ' intervals 2, 3, 4 and 5.
            For K1 As Integer = 0 To Form1.intervals.Count - intervalsPerHour

                Dim sum As Integer = 0
                For K2 As Integer = K1 To K1 + intervalsPerHour - 1
                    sum = sum + Form1.intervals(K2).total
                Next
                Form1.intervals(K1).movingTotal = sum

            Next

            ' The search starts from window 0. Because only a strictly greater sum replaces max,
            ' ties keep the earliest window. For moving totals 100, 120, 120, 90 the result is
            ' kstar = 1 and max = 120.
            Dim max As Integer = Form1.intervals(0).movingTotal
            Dim kstar As Integer = 0

            For K As Integer = 0 To Form1.intervals.Count - 1
                For K2 As Integer = 0 To Form1.intervals.Count - 1
                    If Form1.intervals(K2).movingTotal > max Then
                        max = Form1.intervals(K2).movingTotal
                        kstar = K2

                    End If
                Next

            Next

            ' tp, c, t, m and b collect pedestrians and the four vehicle class totals over the
            ' peak hour, using the getTotal methods of each SimpleRow.
            Dim tp As Integer = 0
            Dim c As Integer = 0
            Dim t As Integer = 0
            Dim m As Integer = 0
            Dim b As Integer = 0

            ' This sums over the same hour of intervals that produced max, starting at the winning
            ' kstar.
            For K As Integer = kstar To kstar - 1 + intervalsPerHour
                tp = tp + Form1.intervals(K).getTotalPedestrians
                c = c + Form1.intervals(K).getTotal_C
                t = t + Form1.intervals(K).getTotal_T
                m = m + Form1.intervals(K).getTotal_M
                b = b + Form1.intervals(K).getTotal_B

            Next
            'Summary sheet needs to be built here. After that, no one should be writing to the summary sheets again.
            establishSheetObjects("Summary")
            For K1 As Integer = kstar To kstar - 1 + intervalsPerHour
                ' Peak intervals go to Summary rows starting at 15. With intervalsPerHour = 4 they
                ' fill rows 15 to 18, whatever kstar is.
                insertIntoSummaryPeakHour(K1, K1 + 15 - kstar)
            Next
            'This code puts in the totals for the peak hour.
            InsertNumber(wsp, CStr(max), "AE", 5)
            ' The peak pedestrian total goes to AE11, below the vehicle total in AE5.
            InsertNumber(wsp, CStr(tp), "AE", 11)
            ' Class shares are written as fractions of the peak vehicle total. "/" gives a Double
            ' in VB, so c = 300 and max = 400 write 0.75. CStr formats the value with the current
            ' culture.
            InsertNumber(wsp, CStr(c / max), "AE", 7)
            InsertNumber(wsp, CStr(t / max), "AF", 7)
            InsertNumber(wsp, CStr(m / max), "AE", 9)
            InsertNumber(wsp, CStr(b / max), "AF", 9)

            ' The formula row goes directly under the peak rows. It must follow
            ' insertIntoSummaryPeakHour, because the SUM ranges cover rows 15 onward.
            insertPeakHourFormulas(kstar, interval, intervalsPerHour)

            ' Only the Summary worksheet part is saved here; the other sheets written through wsp
            ' are selected and filled by other methods.
            wsp.Worksheet.Save()

        Else
            MsgBox("There is not enough data to identify a peak hour. No peak hour data will be included in the report.", MsgBoxStyle.Critical, "Problem with Peak Hour")
        End If
    End Sub

    ''' <summary>
    ''' Each vehicle is compared with every interval until one matches. An interval holds a time
    ''' from its start up to, but not including, its end, so a vehicle stamped exactly at a boundary
    ''' counts in the later interval. A vehicle outside every interval is not counted anywhere. Only
    ''' the first matching interval gets the vehicle, because of Exit For.
    ''' </summary>
    Public Sub assignVehTointervals()

        Dim sr As SimpleRow

        For k1 As Integer = 0 To Form1.log.Count - 1
            Dim cv As Vehicle = Form1.log(k1)

            For K2 As Integer = 0 To Form1.intervals.Count - 1
                sr = Form1.intervals(K2)
                Dim notBeforeStart As Boolean = cv.dval.CompareTo(sr.startAtDate) >= 0
                Dim beforeEnd As Boolean = cv.dval.CompareTo(sr.endAtDate) < 0

                If notBeforeStart And beforeEnd Then
                    assignToRow(cv, sr)
                    Exit For
                End If
            Next

        Next

    End Sub

    ''' <summary>
    ''' Every interval K goes to sheet row K + 4, so interval 0 lands in row 4 below the name row.
    ''' The same row mapping is used on all five sheets.
    ''' </summary>
    Public Sub populateBanks()

        establishSheetObjects("Combined")

        For K As Integer = 0 To Form1.intervals.Count - 1
            insertIntoCombined(K, K + 4)
        Next

        establishSheetObjects("Bank1")

        For K As Integer = 0 To Form1.intervals.Count - 1
            insertIntoBank1(K, K + 4)
        Next

        establishSheetObjects("Bank2")

        For K As Integer = 0 To Form1.intervals.Count - 1
            insertIntoBank2(K, K + 4)
        Next

        establishSheetObjects("Bank3")

        For K As Integer = 0 To Form1.intervals.Count - 1
            insertIntoBank3(K, K + 4)
        Next

        establishSheetObjects("Bank4")

        For K As Integer = 0 To Form1.intervals.Count - 1
            insertIntoBank4(K, K + 4)
        Next

    End Sub

    ''' <summary>
    ''' One interval's data goes into a row in the Combined layout. Each approach takes six columns:
    ''' U, L, T and R vehicle totals, then the two pedestrian counts. EB fills B to G, WB H to M, NB
    ''' N to S and SB T to Y. The same layout is used for the Summary sheet's peak rows.
    ''' </summary>
    Public Sub insertIntoCombined(ByVal K As Integer, ByVal row As Integer)

        InsertText(wsp, Form1.intervals(K).getTimePeriod, "A", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesEB_U), "B", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesEB_L), "C", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesEB_T), "D", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesEB_R), "E", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebp1), "F", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebp2), "G", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesWB_U), "H", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesWB_L), "I", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesWB_T), "J", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesWB_R), "K", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbp1), "L", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbp2), "M", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesNB_U), "N", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesNB_L), "O", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesNB_T), "P", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesNB_R), "Q", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbp1), "R", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbp2), "S", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesSB_U), "T", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesSB_L), "U", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesSB_T), "V", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).getTotalVehiclesSB_R), "W", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbp1), "X", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbp2), "Y", row)

    End Sub

    ''' <summary>
    ''' Writes one peak interval into the Summary sheet in the Combined layout.
    ''' </summary>
    Public Sub insertIntoSummaryPeakHour(ByVal K As Integer, ByVal row As Integer)
        ' Reusing the Combined writer keeps Summary columns B to Y identical, which the SUM
        ' formulas in insertPeakHourFormulas rely on.
        insertIntoCombined(K, row)
    End Sub

    ''' <summary>
    ''' The row under the peak rows 15 to 14 + intervalsPerHour gets the peak hour's period in
    ''' column A and the sum of each count column B to Y over those rows.
    ''' </summary>
    Public Sub insertPeakHourFormulas(ByVal kstar As Integer, ByVal interval As Integer, ByVal intervalsPerHour As Integer)
        ' With four intervals per hour the peak rows are 15 to 18, so the formula row is 19 and
        ' column B gets SUM(B15:B18).
        Dim row As Integer = 15 + intervalsPerHour
        ' A temporary SimpleRow spanning from the first peak interval's start to the last one's
        ' end lets getTimePeriod format the whole hour label.
        Dim peak As New SimpleRow
        peak.startAtDate = Form1.intervals(kstar).startAtDate
        peak.endAtDate = Form1.intervals(kstar + intervalsPerHour - 1).endAtDate
        InsertText(wsp, peak.getTimePeriod, "A", row)
        ' Chr and Asc step through the single-letter columns B to Y, the 24 data columns of the
        ' Combined layout.
        For col As Integer = Asc("B") To Asc("Y")
            InsertFormula(wsp, "SUM(" & Chr(col) & "15:" & Chr(col) & (row - 1) & ")", Chr(col), row)
        Next
    End Sub

    ''' <summary>
    ''' Bank1 holds the class-1 counts, the _c fields filled from codes ending in 1. Each approach
    ''' takes four columns in U, L, T, R order: EB B to E, WB F to I, NB J to M, SB N to Q. Bank2,
    ''' Bank3 and Bank4 use the same layout for codes ending in 2, 3 and 4.
    ''' </summary>
    Public Sub insertIntoBank1(ByVal K As Integer, ByVal row As Integer)

        InsertText(wsp, Form1.intervals(K).getTimePeriod, "A", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).ebu_c), "B", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebl_c), "C", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebt_c), "D", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebr_c), "E", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).wbu_c), "F", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbl_c), "G", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbt_c), "H", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbr_c), "I", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).nbu_c), "J", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbl_c), "K", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbt_c), "L", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbr_c), "M", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).sbu_c), "N", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbl_c), "O", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbt_c), "P", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbr_c), "Q", row)

    End Sub

    ''' <summary>
    ''' The _t fields come from codes ending in 2.
    ''' </summary>
    Public Sub insertIntoBank2(ByVal K As Integer, ByVal row As Integer)

        InsertText(wsp, Form1.intervals(K).getTimePeriod, "A", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).ebu_t), "B", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebl_t), "C", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebt_t), "D", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebr_t), "E", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).wbu_t), "F", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbl_t), "G", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbt_t), "H", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbr_t), "I", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).nbu_t), "J", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbl_t), "K", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbt_t), "L", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbr_t), "M", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).sbu_t), "N", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbl_t), "O", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbt_t), "P", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbr_t), "Q", row)

    End Sub

    ''' <summary>
    ''' The _m fields come from codes ending in 3.
    ''' </summary>
    Public Sub insertIntoBank3(ByVal K As Integer, ByVal row As Integer)

        InsertText(wsp, Form1.intervals(K).getTimePeriod, "A", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).ebu_m), "B", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebl_m), "C", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebt_m), "D", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebr_m), "E", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).wbu_m), "F", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbl_m), "G", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbt_m), "H", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbr_m), "I", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).nbu_m), "J", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbl_m), "K", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbt_m), "L", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbr_m), "M", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).sbu_m), "N", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbl_m), "O", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbt_m), "P", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbr_m), "Q", row)

    End Sub

    ''' <summary>
    ''' The _b fields come from codes ending in 4.
    ''' </summary>
    Public Sub insertIntoBank4(ByVal K As Integer, ByVal row As Integer)

        InsertText(wsp, Form1.intervals(K).getTimePeriod, "A", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).ebu_b), "B", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebl_b), "C", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebt_b), "D", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).ebr_b), "E", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).wbu_b), "F", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbl_b), "G", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbt_b), "H", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).wbr_b), "I", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).nbu_b), "J", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbl_b), "K", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbt_b), "L", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).nbr_b), "M", row)

        InsertNumber(wsp, CStr(Form1.intervals(K).sbu_b), "N", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbl_b), "O", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbt_b), "P", row)
        InsertNumber(wsp, CStr(Form1.intervals(K).sbr_b), "Q", row)

    End Sub

    ''' <summary>
    ''' The shipped template is copied to the user's application data folder, overwriting any
    ''' earlier copy, and only that copy is opened for editing. The copy's path is the same on every
    ''' run. It sets ssd and wbp for the sheet methods to use. Only intervals 5 and 15 have a
    ''' template; any other value leaves wbname as Nothing, and File.Copy then throws.
    ''' </summary>
    Public Sub getExcelFileReady(ByVal interval As Integer)
        Dim fio As New FileInfo(System.Windows.Forms.Application.ExecutablePath)

        Dim dir As String = fio.DirectoryName
        Dim wbname As String = Nothing

        If interval = 5 Then
            wbname = dir + "\ReportTemplate05.dll"
        End If

        If interval = 15 Then
            wbname = dir + "\ReportTemplate15.dll"
        End If

        Dim savelocation As String = System.Windows.Forms.Application.UserAppDataPath + "\Template.dll"


        System.IO.File.Copy(wbname, savelocation, True)
        ssd = SpreadsheetDocument.Open(savelocation, True)
        wbp = ssd.WorkbookPart

    End Sub

    ''' <summary>
    ''' A code is three parts: approach letter N, S, E or W; movement T, L, U or R; and class digit.
    ''' Digit 1 maps to _c, 2 to _t, 3 to _m and 4 to _b, so "NR3" increments nbr_m. Pedestrian
    ''' codes such as "EP2NV" increment ebp2. Matching is exact and case-sensitive, and a code
    ''' matching none of these adds nothing.
    ''' </summary>
    Public Sub assignToRow(ByVal cv As Vehicle, ByRef sr As SimpleRow)
        If cv.code.Equals("WT1") Then sr.wbt_c = sr.wbt_c + 1
        If cv.code.Equals("WT3") Then sr.wbt_m = sr.wbt_m + 1
        If cv.code.Equals("WT4") Then sr.wbt_b = sr.wbt_b + 1
        If cv.code.Equals("WT2") Then sr.wbt_t = sr.wbt_t + 1

        If cv.code.Equals("WL1") Then sr.wbl_c = sr.wbl_c + 1
        If cv.code.Equals("WL3") Then sr.wbl_m = sr.wbl_m + 1
        If cv.code.Equals("WL4") Then sr.wbl_b = sr.wbl_b + 1
        If cv.code.Equals("WL2") Then sr.wbl_t = sr.wbl_t + 1

        If cv.code.Equals("WU1") Then sr.wbu_c = sr.wbu_c + 1
        If cv.code.Equals("WU3") Then sr.wbu_m = sr.wbu_m + 1
        If cv.code.Equals("WU4") Then sr.wbu_b = sr.wbu_b + 1
        If cv.code.Equals("WU2") Then sr.wbu_t = sr.wbu_t + 1

        If cv.code.Equals("WR1") Then sr.wbr_c = sr.wbr_c + 1
        If cv.code.Equals("WR3") Then sr.wbr_m = sr.wbr_m + 1
        If cv.code.Equals("WR4") Then sr.wbr_b = sr.wbr_b + 1
        If cv.code.Equals("WR2") Then sr.wbr_t = sr.wbr_t + 1

        If cv.code.Equals("ET1") Then sr.ebt_c = sr.ebt_c + 1
        If cv.code.Equals("ET3") Then sr.ebt_m = sr.ebt_m + 1
        If cv.code.Equals("ET4") Then sr.ebt_b = sr.ebt_b + 1
        If cv.code.Equals("ET2") Then sr.ebt_t = sr.ebt_t + 1

        If cv.code.Equals("EL1") Then sr.ebl_c = sr.ebl_c + 1
        If cv.code.Equals("EL3") Then sr.ebl_m = sr.ebl_m + 1
        If cv.code.Equals("EL4") Then sr.ebl_b = sr.ebl_b + 1
        If cv.code.Equals("EL2") Then sr.ebl_t = sr.ebl_t + 1

        If cv.code.Equals("EU1") Then sr.ebu_c = sr.ebu_c + 1
        If cv.code.Equals("EU3") Then sr.ebu_m = sr.ebu_m + 1
        If cv.code.Equals("EU4") Then sr.ebu_b = sr.ebu_b + 1
        If cv.code.Equals("EU2") Then sr.ebu_t = sr.ebu_t + 1

        If cv.code.Equals("ER1") Then sr.ebr_c = sr.ebr_c + 1
        If cv.code.Equals("ER3") Then sr.ebr_m = sr.ebr_m + 1
        If cv.code.Equals("ER4") Then sr.ebr_b = sr.ebr_b + 1
        If cv.code.Equals("ER2") Then sr.ebr_t = sr.ebr_t + 1

        If cv.code.Equals("NT1") Then sr.nbt_c = sr.nbt_c + 1
        If cv.code.Equals("NT3") Then sr.nbt_m = sr.nbt_m + 1
        If cv.code.Equals("NT4") Then sr.nbt_b = sr.nbt_b + 1
        If cv.code.Equals("NT2") Then sr.nbt_t = sr.nbt_t + 1

        If cv.code.Equals("NL1") Then sr.nbl_c = sr.nbl_c + 1
        If cv.code.Equals("NL3") Then sr.nbl_m = sr.nbl_m + 1
        If cv.code.Equals("NL4") Then sr.nbl_b = sr.nbl_b + 1
        If cv.code.Equals("NL2") Then sr.nbl_t = sr.nbl_t + 1

        If cv.code.Equals("NU1") Then sr.nbu_c = sr.nbu_c + 1
        If cv.code.Equals("NU3") Then sr.nbu_m = sr.nbu_m + 1
        If cv.code.Equals("NU4") Then sr.nbu_b = sr.nbu_b + 1
        If cv.code.Equals("NU2") Then sr.nbu_t = sr.nbu_t + 1

        If cv.code.Equals("NR1") Then sr.nbr_c = sr.nbr_c + 1
        If cv.code.Equals("NR3") Then sr.nbr_m = sr.nbr_m + 1
        If cv.code.Equals("NR4") Then sr.nbr_b = sr.nbr_b + 1
        If cv.code.Equals("NR2") Then sr.nbr_t = sr.nbr_t + 1

        If cv.code.Equals("ST1") Then sr.sbt_c = sr.sbt_c + 1
        If cv.code.Equals("ST3") Then sr.sbt_m = sr.sbt_m + 1
        If cv.code.Equals("ST4") Then sr.sbt_b = sr.sbt_b + 1
        If cv.code.Equals("ST2") Then sr.sbt_t = sr.sbt_t + 1

        If cv.code.Equals("SL1") Then sr.sbl_c = sr.sbl_c + 1
        If cv.code.Equals("SL3") Then sr.sbl_m = sr.sbl_m + 1
        If cv.code.Equals("SL4") Then sr.sbl_b = sr.sbl_b + 1
        If cv.code.Equals("SL2") Then sr.sbl_t = sr.sbl_t + 1

        If cv.code.Equals("SU1") Then sr.sbu_c = sr.sbu_c + 1
        If cv.code.Equals("SU3") Then sr.sbu_m = sr.sbu_m + 1
        If cv.code.Equals("SU4") Then sr.sbu_b = sr.sbu_b + 1
        If cv.code.Equals("SU2") Then sr.sbu_t = sr.sbu_t + 1

        If cv.code.Equals("SR1") Then sr.sbr_c = sr.sbr_c + 1
        If cv.code.Equals("SR3") Then sr.sbr_m = sr.sbr_m + 1
        If cv.code.Equals("SR4") Then sr.sbr_b = sr.sbr_b + 1
        If cv.code.Equals("SR2") Then sr.sbr_t = sr.sbr_t + 1

        If cv.code.Equals("NP1NV") Then sr.nbp1 = sr.nbp1 + 1
        If cv.code.Equals("SP1NV") Then sr.sbp1 = sr.sbp1 + 1
        If cv.code.Equals("WP1NV") Then sr.wbp1 = sr.wbp1 + 1
        If cv.code.Equals("EP1NV") Then sr.ebp1 = sr.ebp1 + 1

        If cv.code.Equals("NP2NV") Then sr.nbp2 = sr.nbp2 + 1
        If cv.code.Equals("SP2NV") Then sr.sbp2 = sr.sbp2 + 1
        If cv.code.Equals("WP2NV") Then sr.wbp2 = sr.wbp2 + 1
        If cv.code.Equals("EP2NV") Then sr.ebp2 = sr.ebp2 + 1

    End Sub
#End Region
End Module
