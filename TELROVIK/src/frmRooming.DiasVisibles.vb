' Shows, hides and labels the per-night columns of the fgRoom grid from the check-in and check-out
' dates held in one row. DiasVisibles reads the two date cells of the given row and stores the
' number of nights between them in intNoches, a variable that outlives the call. For 1 to 10
' nights it shows that many consecutive day columns starting at D1 and hides the rest. It captions
' each visible column with the weekday name and day of month of its night. Any other count hides
' all ten day columns, and a row with either date missing leaves the grid as it was. Captions
' belong to columns, not rows, so each call relabels the shared columns for whichever row it was
' given and overwrites the labels set for any earlier row.
Partial Public Class frmRooming
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column indices in fgRoom. The two date columns sit at 12 and 13, and the ten day columns run
    ''' consecutively from 14 to 23, so column Dn is at 13 + n. Every read and every visibility or
    ''' caption change below indexes by these values, so they must move together with any change to
    ''' the grid's column layout.
    ''' </summary>
    Private Enum eColRoom
        ''' <summary>
        ''' Check-in date cell; it is the base date from which every day-column caption is derived.
        ''' </summary>
        FechaIn = 12
        ''' <summary>
        ''' Check-out date cell; it is used only to count nights, never shown in a caption.
        ''' </summary>
        FechaOut = 13
        ''' <summary>
        ''' D1 stands for the first night and is dated FechaIn itself. Column Dk is dated FechaIn
        ''' plus k minus 1 days.
        ''' </summary>
        D1 = 14
        D2 = 15
        D3 = 16
        D4 = 17
        D5 = 18
        D6 = 19
        D7 = 20
        D8 = 21
        D9 = 22
        D10 = 23
    End Enum

    ''' <summary>
    ''' intRenglon is the fgRoom row whose dates drive the layout, and it is passed to every cell
    ''' read. Nothing is returned. The effects are the visibility and captions of columns 14 to 23,
    ''' which apply to the whole grid, and the new value of intNoches.
    ''' </summary>
    Private Sub DiasVisibles(ByVal intRenglon As Integer)


        ' Both dates must be present. If either cell is DBNull, the whole Select is skipped and
        ' the day columns keep whatever visibility and captions an earlier call left them. And
        ' does not short-circuit, so both cells are read even when the first one is already
        ' DBNull.
        If Not IsDBNull(fgRoom.GetData(intRenglon, eColRoom.FechaIn)) And Not IsDBNull(fgRoom.GetData(intRenglon, eColRoom.FechaOut)) Then

            ' The night count is the day difference from FechaIn to FechaOut, so a stay from the
            ' 3rd to the 6th gives 3. A check-out on or before the check-in gives 0 or a negative
            ' count, which falls to Case Else. The cell objects are converted to dates for
            ' DateDiff, and a value that cannot be converted throws rather than being skipped.
            ' FechaOut is read through the grid's default indexer with the same row and column,
            ' while every other read uses GetData.
            intNoches = DateDiff(DateInterval.Day, fgRoom.GetData(intRenglon, eColRoom.FechaIn), fgRoom(intRenglon, eColRoom.FechaOut))

            ' Each case n from 1 to 10 follows one pattern. Columns D1 to Dn become visible,
            ' columns after Dn are hidden, and only the n visible columns get new captions. Hidden
            ' columns keep stale captions from earlier calls. That does no harm while they stay
            ' hidden, because any later call that shows them writes their captions in the same
            ' case.
            Select Case intNoches

                ' One night: only D1 shows, labelled with the check-in date.
                Case 1
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = False
                    fgRoom.Cols(eColRoom.D3).Visible = False
                    fgRoom.Cols(eColRoom.D4).Visible = False
                    fgRoom.Cols(eColRoom.D5).Visible = False
                    fgRoom.Cols(eColRoom.D6).Visible = False
                    fgRoom.Cols(eColRoom.D7).Visible = False
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    ' The caption is the DayOfWeek enum name, a space, and the day of month
                    ' without padding; a check-in on Monday the 3rd gives "Monday 3".
                    ' DayOfWeek.ToString returns the enum member name, not a culture-formatted
                    ' name, so the weekday stays in English whatever the regional settings are.
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day

                ' Two nights: D1 and D2 show, and D3 to D10 are hidden.
                Case 2
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = False
                    fgRoom.Cols(eColRoom.D4).Visible = False
                    fgRoom.Cols(eColRoom.D5).Visible = False
                    fgRoom.Cols(eColRoom.D6).Visible = False
                    fgRoom.Cols(eColRoom.D7).Visible = False
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    ' D1 is always captioned straight from FechaIn with no offset, in every case
                    ' that shows columns.
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    ' Later nights add a day offset to FechaIn with DateAdd, so dates roll over
                    ' month ends correctly. A check-in on the 31st of a 31-day month gives D2 the
                    ' caption day 1 of the next month, with that day's own weekday name.
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Three nights: D1 to D3 show, captioned with FechaIn plus 0, 1 and 2 days.
                Case 3
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = False
                    fgRoom.Cols(eColRoom.D5).Visible = False
                    fgRoom.Cols(eColRoom.D6).Visible = False
                    fgRoom.Cols(eColRoom.D7).Visible = False
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    ' The offset for Dk is k minus 1, so D3 adds 2 days. With a check-in on Monday
                    ' the 3rd it reads "Wednesday 5".
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Four nights: D1 to D4 show, and D5 to D10 are hidden.
                Case 4
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = True
                    fgRoom.Cols(eColRoom.D5).Visible = False
                    fgRoom.Cols(eColRoom.D6).Visible = False
                    fgRoom.Cols(eColRoom.D7).Visible = False
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    ' D4 adds 3 days; from Monday the 3rd it reads "Thursday 6".
                    fgRoom.Cols(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Five nights: D1 to D5 show, covering FechaIn through FechaIn plus 4 days.
                Case 5
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = True
                    fgRoom.Cols(eColRoom.D5).Visible = True
                    fgRoom.Cols(eColRoom.D6).Visible = False
                    fgRoom.Cols(eColRoom.D7).Visible = False
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Six nights: D1 to D6 show, and only D7 to D10 are hidden.
                Case 6
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = True
                    fgRoom.Cols(eColRoom.D5).Visible = True
                    fgRoom.Cols(eColRoom.D6).Visible = True
                    fgRoom.Cols(eColRoom.D7).Visible = False
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    ' D6 adds 5 days; from Monday the 3rd it reads "Saturday 8".
                    fgRoom.Cols(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Seven nights fill one calendar week: the seven visible captions carry seven
                ' different weekday names.
                Case 7
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = True
                    fgRoom.Cols(eColRoom.D5).Visible = True
                    fgRoom.Cols(eColRoom.D6).Visible = True
                    fgRoom.Cols(eColRoom.D7).Visible = True
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Eight nights: D8 is exactly one week after D1, so it repeats D1's weekday name,
                ' and only the day number tells the two apart. From Monday the 3rd, D8 reads
                ' "Monday 10".
                Case 8
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = True
                    fgRoom.Cols(eColRoom.D5).Visible = True
                    fgRoom.Cols(eColRoom.D6).Visible = True
                    fgRoom.Cols(eColRoom.D7).Visible = True
                    fgRoom.Cols(eColRoom.D8).Visible = True
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D8).Caption = DateAdd(DateInterval.Day, 7, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 7, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Nine nights: everything except D10 is visible.
                Case 9
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = True
                    fgRoom.Cols(eColRoom.D5).Visible = True
                    fgRoom.Cols(eColRoom.D6).Visible = True
                    fgRoom.Cols(eColRoom.D7).Visible = True
                    fgRoom.Cols(eColRoom.D8).Visible = True
                    fgRoom.Cols(eColRoom.D9).Visible = True
                    fgRoom.Cols(eColRoom.D10).Visible = False
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D8).Caption = DateAdd(DateInterval.Day, 7, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 7, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D9).Caption = DateAdd(DateInterval.Day, 8, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 8, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Ten nights is the largest count with its own case. All ten day columns show, and
                ' nothing is hidden.
                Case 10
                    fgRoom.Cols(eColRoom.D1).Visible = True
                    fgRoom.Cols(eColRoom.D2).Visible = True
                    fgRoom.Cols(eColRoom.D3).Visible = True
                    fgRoom.Cols(eColRoom.D4).Visible = True
                    fgRoom.Cols(eColRoom.D5).Visible = True
                    fgRoom.Cols(eColRoom.D6).Visible = True
                    fgRoom.Cols(eColRoom.D7).Visible = True
                    fgRoom.Cols(eColRoom.D8).Visible = True
                    fgRoom.Cols(eColRoom.D9).Visible = True
                    fgRoom.Cols(eColRoom.D10).Visible = True
                    fgRoom.Cols(eColRoom.D1).Caption = CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).DayOfWeek.ToString() & " " & CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn)).Day
                    fgRoom.Cols(eColRoom.D2).Caption = DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 1, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D3).Caption = DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 2, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D4).Caption = DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 3, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D5).Caption = DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 4, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D6).Caption = DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 5, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D7).Caption = DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 6, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D8).Caption = DateAdd(DateInterval.Day, 7, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 7, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    fgRoom.Cols(eColRoom.D9).Caption = DateAdd(DateInterval.Day, 8, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 8, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day
                    ' D10 adds 9 days, the largest offset used. From Monday the 3rd it reads
                    ' "Wednesday 12", since 9 days is one week plus 2.
                    fgRoom.Cols(eColRoom.D10).Caption = DateAdd(DateInterval.Day, 9, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).DayOfWeek.ToString() & " " & DateAdd(DateInterval.Day, 9, CDate(fgRoom.GetData(intRenglon, eColRoom.FechaIn))).Day

                ' Zero nights, negative counts from a check-out before the check-in, and stays
                ' longer than ten nights all land here. Every day column is hidden, so such a row
                ' shows no per-night breakdown at all. Captions are not changed, and the intNoches
                ' value set above still holds the out-of-range count.
                Case Else
                    ' All ten columns are set hidden explicitly, not only the ones a previous call
                    ' showed, because the method does not track which columns are currently
                    ' visible.
                    fgRoom.Cols(eColRoom.D1).Visible = False
                    fgRoom.Cols(eColRoom.D2).Visible = False
                    fgRoom.Cols(eColRoom.D3).Visible = False
                    fgRoom.Cols(eColRoom.D4).Visible = False
                    fgRoom.Cols(eColRoom.D5).Visible = False
                    fgRoom.Cols(eColRoom.D6).Visible = False
                    fgRoom.Cols(eColRoom.D7).Visible = False
                    fgRoom.Cols(eColRoom.D8).Visible = False
                    fgRoom.Cols(eColRoom.D9).Visible = False
                    fgRoom.Cols(eColRoom.D10).Visible = False

            End Select

        End If

    End Sub

End Class
