''' <summary>
''' Drives Form1 as the program joins it, against the SQL Server stand-in: scans set into
''' TextBoxDataEnty with its KeyUp raised, the Logout button, characters sent to TextBoxQuant and
''' the shift timer's Tick. The clock is moved with libfaketime through FAKETIME_TIMESTAMP_FILE.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Eleven parameters, filled in order by the values array in Seed; Transferred is always
    ''' written as '0', as the last field in Rows shows.
    ''' </summary>
    Const Insert = "INSERT INTO REWORK_ELIO (Data, Ora, Turno, Cod_Opr, Desc_Opr, Linea_Assy, Linea_He, Cod_Mod, Desc_Mod, Cod_Dif, Desc_Dif, Transferred) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, '0')"
    Private form As Form1

    <SetUp> Public Sub CreateForm()
        SetClock("2026-12-15 10:00:00")
        NewForm()
        form.ExecuteQuery("DELETE FROM REWORK_ELIO")
    End Sub

    ''' <summary>The shift timer is stopped: the tests raise its Tick themselves.</summary>
    Sub NewForm()
        form = New Form1()
        ' With the timer off, a real tick cannot log the operator out in the middle of a test; the
        ' shift tests raise OnTick themselves after moving the clock.
        form.TimerStShift.Enabled = False
    End Sub

    <TearDown> Public Sub CloseForm()
        ' The clock goes back to "+0", a zero offset from real time, only after the form is gone,
        ' so the form's last work still sees the faked time.
        form.Dispose()
        WriteClock("+0")
    End Sub

    ''' <summary>The clock starts again from this local time, and runs on.</summary>
    Shared Sub SetClock(time As String)
        WriteClock("@" & time)
    End Sub

    ''' <summary>Replaces the file whole, so that libfaketime never reads it half written.</summary>
    Shared Sub WriteClock(spec As String)
        Dim clock = Environment.GetEnvironmentVariable("FAKETIME_TIMESTAMP_FILE")
        File.WriteAllText(clock & ".new", spec)
        ' File.Replace swaps the new file in for the old one in a single call, so the clock file
        ' must already exist. Passing Nothing means no backup copy is kept.
        File.Replace(clock & ".new", clock, Nothing)
    End Sub

    ''' <summary>Runs an action, closes the message box that it opens and returns its text.</summary>
    Shared Function Answer(action As Action) As String
        ' This stays empty when the action opens no message box, so callers can assert "" for a
        ' silent action.
        Dim text = ""
        ' This is a WinForms timer, so its Tick runs on the UI thread. It can only fire while a
        ' modal box pumps messages inside action(), which lets it close a box that would otherwise
        ' block the test.
        Using closer As New Timer With {.Interval = 20}
            AddHandler closer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms
                                            If box.GetType().Name = "MessageBoxForm" Then
                                                ' The box is found by its type name, and its text is
                                                ' read from a non-public field through reflection.
                                                text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                                                box.Close()
                                                Exit For
                                            End If
                                        Next
                                    End Sub
            closer.Start()
            action()
        End Using
        Return text
    End Function

    Shared Sub Raise(target As Object, method As String, args As Object)
        ' This calls a protected On… or WndProc method by reflection with one argument, so the
        ' control raises its event as user input would.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Function Open() As String
        ' Show runs inside Answer because opening the form shows the login prompt as a message
        ' box; test Start_ShowsLogin… reads that text.
        Return Answer(AddressOf form.Show)
    End Function

    Function Scan(code As String) As String
        form.TextBoxDataEnty.Text = code
        ' The key is Keys.None, so the tests depend only on the text already placed in the entry
        ' box, not on which key was pressed.
        Return Answer(Sub() Raise(form.TextBoxDataEnty, "OnKeyUp", New KeyEventArgs(Keys.None)))
    End Function

    Sub ScanUnit(defect As Integer)
        For Each code In {"ASS'1£", "HEL'2£", "MOD'10£", "DIF'" & defect & "£"}
            Scan(code)
        Next
    End Sub

    ''' <summary>Sends each character to Quantità as the keyboard does (WM_CHAR).</summary>
    Sub TypeQuantity(keys As String)
        For Each key In keys
            ' wParam carries the character code, for example "3" gives 51.
            Raise(form.TextBoxQuant, "WndProc", Message.Create(form.TextBoxQuant.Handle, &H102, New IntPtr(AscW(key)), IntPtr.Zero))
        Next
    End Sub

    Sub Seed(data As String, turno As String, ParamArray defects As Integer())
        For Each defect In defects
            ' One row is written per defect given, so Seed("2026-12-15", "1", 1, 1) makes two
            ' shift-1 rows with defect 1, each at 12:00:00 with operator 101.
            form.ExecuteQuery(Insert, {data, "12:00:00", turno, 101, "Rossi Mario", "1", "2", "10", "Modello 10", defect, "seed"})
        Next
    End Sub

    ''' <summary>Each row of REWORK_ELIO without its ID, columns joined by "|".</summary>
    Shared Function Rows() As String()
        Dim table As New DataTable
        Using adapter As New SqlClient.SqlDataAdapter("SELECT * FROM REWORK_ELIO",
                ConfigurationManager.ConnectionStrings("IxsaLix.My.MySettings.EVADIFFConnectionString").ConnectionString)
            adapter.Fill(table)
        End Using
        ' In the joined text a NULL column becomes an empty field; for example, "2026-12-15||1|…"
        ' shows an empty Ora.
        Return table.Rows.Cast(Of DataRow).Select(Function(row) String.Join("|", row.ItemArray.Skip(1))).ToArray()
    End Function

    Shared Function Counts(grid As DataGridView) As String
        ' Every expected string ends in "0 ", because the grid's list also holds an entry whose
        ' Eventi is 0 and whose Difetto is empty.
        Return String.Join(", ", CType(grid.DataSource, List(Of DataTableName)).Select(Function(d) d.Eventi & " " & d.Difetto))
    End Function

    <Test> Public Sub Start_ShowsLoginMessageAndLoadsCurrentAndPreviousShift()
        Seed("2026-12-15", "1", 1, 1)
        Seed("2026-12-14", "3", 2)
        Seed("2026-12-15", "2", 3)
        Assert.AreEqual("Eseguire Login Operatore.", Open())
        ' At 10:00 the current grid counts the two shift-1 rows of the 15th (defect 1). The
        ' previous grid counts the 14th's shift-3 row (defect 2), and the 15th's shift-2 row
        ' appears in neither.
        Assert.AreEqual("2 Perdita elio, 0 ", Counts(form.DataGridViewDiffPart))
        Assert.AreEqual("1 Saldatura difettosa, 0 ", Counts(form.DataGridViewDiffPartOld))
    End Sub

    <Test> Public Sub OperatorLogin_ShowsNameAndUnlocksQuantityFrom900()
        Open()
        Assert.AreEqual("", Scan("OPR'101£"))
        Assert.AreEqual("Rossi Mario", form.TextBoxCodOpr.Text)
        ' Operator 101 leaves the quantity read-only at "1", so the typed "5" is ignored. Only
        ' after code 900 is scanned does the box accept input.
        Assert.AreEqual({True, "1"}, {form.TextBoxQuant.ReadOnly, form.TextBoxQuant.Text})
        Assert.AreEqual(Color.LightYellow, form.TextBoxQuant.BackColor)
        TypeQuantity("5")
        Assert.AreEqual("1", form.TextBoxQuant.Text)

        Scan("OPR'900£")
        Assert.AreEqual({False, "1"}, {form.TextBoxQuant.ReadOnly, form.TextBoxQuant.Text})
        Assert.AreEqual(Color.White, form.TextBoxQuant.BackColor)
        Scan("OPR'901£")
        Assert.AreEqual("Verdi Anna (capoturno)", form.TextBoxCodOpr.Text)
    End Sub

    <Test> Public Sub CodeScans_ShowTextsInAnyOrderAndARepeatOverwrites()
        Open()
        Scan("OPR'101£")
        Scan("DIF'2£")
        Scan("MOD'20£")
        Scan("ASS'1£")
        Scan("ASS'2£")
        Assert.AreEqual({"Saldatura difettosa", "Modello 20", "Assy 2", "", ""},
                        {form.TextBoxCodDif.Text, form.TextBoxCodMod.Text, form.TextBoxLinAssy.Text, form.TextBoxLinHe.Text, form.TextBoxDataEnty.Text})
        ' No HEL scan was made, so the unit is incomplete and nothing is written.
        Assert.IsEmpty(Rows())
    End Sub

    <Test> Public Sub Scans_IncompleteUnknownOrLoggedOut()
        Open()
        ' Without the closing "£" the scan is left in the entry box with no message, as if it were
        ' still being read.
        Assert.AreEqual("", Scan("OPR'101"))
        Assert.AreEqual({"", "OPR'101"}, {form.TextBoxCodOpr.Text, form.TextBoxDataEnty.Text})
        Assert.AreEqual("Eseguire Login Operatore", Scan("ASS'1£"))
        Assert.AreEqual({"", ""}, {form.TextBoxLinAssy.Text, form.TextBoxDataEnty.Text})
        Assert.AreEqual("Eseguire Login Operatore", Scan("OPR'0£"))
        ' The "O" in "1O1" is a letter, and this code is also refused as a login.
        Assert.AreEqual("Eseguire Login Operatore", Scan("OPR'1O1£"))

        Scan("OPR'101£")
        Assert.AreEqual("Barcode non riconosciuto!", Scan("XYZ'1£"))
        Assert.AreEqual("", form.TextBoxDataEnty.Text)
    End Sub

    <Test> Public Sub RecordDefect_WritesRowClearsCodesAndCountsIt()
        Open()
        Scan("OPR'901£")
        Scan("ASS'1£")
        Scan("HEL'2£")
        Scan("MOD'10£")
        ' The clock moves before the defect scan, so the row carries 10:30:00 and shift 1.
        SetClock("2026-12-15 10:30:00")
        Scan("DIF'3£")
        Assert.AreEqual({"2026-12-15|10:30:00|1|901|Verdi Anna (capoturno)|1|2|10|Modello 10|3|Graffio|0"}, Rows())
        Assert.AreEqual({"", "", "", "", "1"},
                        {form.TextBoxLinAssy.Text, form.TextBoxLinHe.Text, form.TextBoxCodMod.Text, form.TextBoxCodDif.Text, form.TextBoxQuant.Text})
        Assert.AreEqual("1 Graffio, 0 ", Counts(form.DataGridViewDiffPart))

        ScanUnit(3)
        Assert.AreEqual("Verdi Anna (capoturno)", form.TextBoxCodOpr.Text)
        Assert.AreEqual("2 Graffio, 0 ", Counts(form.DataGridViewDiffPart))
    End Sub

    <Test> Public Sub Quantity_TakesDigitsOnlyAndWritesThatManyRows()
        Open()
        Scan("OPR'901£")
        form.TextBoxQuant.Text = ""
        TypeQuantity("a0A3079")
        ' From "a0A3079" the letters are refused, and so is the zero typed into the empty box. The
        ' trailing 9 is also kept out, which leaves "307".
        Assert.AreEqual("307", form.TextBoxQuant.Text)
        Dim backspace As New KeyPressEventArgs(ChrW(8))
        Raise(form.TextBoxQuant, "OnKeyPress", backspace)
        ' Backspace reaches the box with its KeyChar unchanged, so editing still works.
        Assert.AreEqual(ChrW(8), backspace.KeyChar)

        form.TextBoxQuant.Text = ""
        TypeQuantity("3")
        ScanUnit(1)
        ' A quantity of 3 writes three identical rows for the single unit, and the quantity then
        ' goes back to "1".
        Assert.AreEqual(3, Rows().Length)
        Assert.AreEqual("3 Perdita elio, 0 ", Counts(form.DataGridViewDiffPart))
        Assert.AreEqual("1", form.TextBoxQuant.Text)
    End Sub

    <Test> Public Sub Logout_ClearsOperatorAndCodes()
        Open()
        Assert.AreEqual("Eseguire Login Operatore", Answer(AddressOf form.ButtonLogout.PerformClick))
        Scan("OPR'901£")
        Scan("ASS'1£")
        form.TextBoxQuant.Text = "5"
        Assert.AreEqual("Logout Operatore Eseguito", Answer(AddressOf form.ButtonLogout.PerformClick))
        Assert.AreEqual({"", "", "1", True}, {form.TextBoxCodOpr.Text, form.TextBoxLinAssy.Text, form.TextBoxQuant.Text, form.TextBoxQuant.ReadOnly})
        Assert.AreEqual("Eseguire Login Operatore", Scan("HEL'2£"))

        Scan("OPR'101£")
        Scan("HEL'2£")
        Scan("MOD'10£")
        Scan("DIF'1£")
        ' After logout the ASS code is gone, so this unit lacks an assembly line and no row is
        ' written.
        Assert.IsEmpty(Rows())
    End Sub

    <Test> Public Sub ShiftChange_ReloadsBothGridsAndLogsOut()
        Seed("2026-12-15", "1", 1)
        Seed("2026-12-15", "2", 2)
        SetClock("2026-12-15 13:59:58")
        Open()
        Scan("OPR'101£")
        Scan("ASS'1£")
        SetClock("2026-12-15 14:00:00")
        ' The tick at exactly 14:00:00 is the first second of shift 2. It reloads both grids and
        ' logs the operator out.
        Assert.AreEqual("Turno Terminato, Logout operatore eseguito", Answer(Sub() Raise(form.TimerStShift, "OnTick", EventArgs.Empty)))
        Assert.AreEqual({"", ""}, {form.TextBoxCodOpr.Text, form.TextBoxLinAssy.Text})
        Assert.AreEqual("1 Saldatura difettosa, 0 ", Counts(form.DataGridViewDiffPart))
        Assert.AreEqual("1 Perdita elio, 0 ", Counts(form.DataGridViewDiffPartOld))
        Assert.AreEqual("Eseguire Login Operatore", Scan("MOD'10£"))
    End Sub

    <Test> Public Sub TimerTick_OutsideAShiftsFirstSecond_KeepsTheOperator()
        Open()
        Scan("OPR'101£")
        For Each time In {"2026-12-15 14:00:01", "2026-12-15 14:01:00", "2026-12-15 13:00:00"}
            SetClock(time)
            ' The third argument names the failing time in the assertion message.
            Assert.AreEqual("", Answer(Sub() Raise(form.TimerStShift, "OnTick", EventArgs.Empty)), time)
        Next
        Assert.AreEqual("Rossi Mario", form.TextBoxCodOpr.Text)
    End Sub

    <Test> Public Sub Shifts_AtTheirBoundaries_PickCurrentAndPreviousShift()
        ' The count of rows names the shift: 1 = 14/12 shift 2 ... 5 = 15/12 shift 3.
        Seed("2026-12-14", "2", 1)
        Seed("2026-12-14", "3", 1, 1)
        Seed("2026-12-15", "1", 1, 1, 1)
        Seed("2026-12-15", "2", 1, 1, 1, 1)
        Seed("2026-12-15", "3", 1, 1, 1, 1, 1)
        ' Each entry is the clock time, the expected current-shift count and the expected
        ' previous-shift count. Shift 3 runs from 22:00 to 06:00 and is dated by the day it
        ' starts, so 05:59:59 on the 15th shows counts 2 and 1, and 00:30 on the 16th shows 5 and
        ' 4.
        For Each shift In {({"2026-12-15 05:59:59", "2", "1"}), ({"2026-12-15 06:00:00", "3", "2"}),
                           ({"2026-12-15 13:59:59", "3", "2"}), ({"2026-12-15 14:00:00", "4", "3"}),
                           ({"2026-12-15 21:59:59", "4", "3"}), ({"2026-12-15 22:00:00", "5", "4"}),
                           ({"2026-12-16 00:30:00", "5", "4"})}
            form.Dispose()
            ' The form is rebuilt each time so that Open loads the grids again at the new clock
            ' time.
            NewForm()
            SetClock(shift(0))
            Open()
            Assert.AreEqual({shift(1), shift(2)}, {form.DataGridViewDiffPart.Rows(0).Cells(0).Value.ToString(),
                                                   form.DataGridViewDiffPartOld.Rows(0).Cells(0).Value.ToString()}, shift(0))
        Next
    End Sub

    <Test> Public Sub Grid_CountsEachDefectOnceMostFrequentFirst()
        Seed("2026-12-15", "1", 3, 1, 3, 2, 1, 3)
        Open()
        ' Defect 3 appears three times, defect 1 twice and defect 2 once, and the grid orders them
        ' by count, highest first.
        Assert.AreEqual("3 Graffio, 2 Perdita elio, 1 Saldatura difettosa, 0 ", Counts(form.DataGridViewDiffPart))
    End Sub

    <Test> Public Sub ExecuteQuery_RunsAStatementWithOrWithoutValues_AfterOneFailed()
        Assert.Throws(Of SqlClient.SqlException)(Sub() form.ExecuteQuery("DELETE FROM NO_TABLE"))
        form.ExecuteQuery("INSERT INTO REWORK_ELIO (Data, Turno, Cod_Dif, Transferred) VALUES ('2026-12-15', '1', 2, '0')")
        Assert.Throws(Of SqlClient.SqlException)(Sub() form.ExecuteQuery("DELETE FROM NO_TABLE WHERE Cod_Dif = @p0", {2}))
        form.ExecuteQuery("UPDATE REWORK_ELIO SET Desc_Dif = @p0, Transferred = @p1 WHERE Cod_Dif = @p2", {"Saldatura difettosa", 1, 2})
        Assert.AreEqual({"2026-12-15||1|||||||2|Saldatura difettosa|1"}, Rows())
    End Sub

End Class
