' Records rework defects scanned from barcodes into the REWORK_ELIO table and shows how often each
' defect occurred in the current and previous shift. A scan arrives in TextBoxDataEnty as a
' four-character prefix, a code and a closing "£". An OPR scan logs an operator in, and once ASS,
' HEL, MOD and DIF codes are all held, ExecuteQuery inserts one row per unit in TextBoxQuant.
' dataora and dataoraold write the shared date, time and shift fields that the grid loaders read,
' so each loader must run after its matching date routine. Logout, by button or at the 6, 14 and
' 22 o'clock shift change, clears the operator and every held code.
Imports System.Configuration.ConfigurationManager
Imports System.Data.SqlClient
Imports System
Imports System.Data

Public Class Form1

    ''' <summary>
    ''' Time text "hh:mm:ss", written by dataora or dataoraold.
    ''' </summary>
    Dim varora
    ''' <summary>
    ''' Date text "yyyy-mm-dd" of the shift's start day, used both in inserts and as the grid
    ''' filter.
    ''' </summary>
    Dim vardata
    ''' <summary>
    ''' Shift number "1" to "3" as text, set alongside vardata.
    ''' </summary>
    Dim varturno
    ''' <summary>
    ''' Operator code; 0 means nobody is logged in and every scan except a valid OPR one is refused.
    ''' </summary>
    Dim varoperator
    ''' <summary>
    ''' Scanned codes for the current record; each stays empty until its prefix is scanned, and all
    ''' four must be non-empty before an insert happens.
    ''' </summary>
    Dim varlinassy
    Dim varlinhe
    Dim varcodmod
    Dim varcoddif
    Dim varquant
    ''' <summary>
    ''' Configuration lookup from code to description. Keys are the prefix without the apostrophe
    ''' followed by the code, such as "MOD" &amp; "12" giving "MOD12"; a missing key yields Nothing.
    ''' </summary>
    Dim AppSettings = System.Configuration.ConfigurationManager.AppSettings
    ''' <summary>
    ''' Shared only by the two ExecuteQuery overloads, which open and close it on each call; the
    ''' grid loaders open their own connections.
    ''' </summary>
    Dim connection As New SqlConnection(
        System.Configuration.ConfigurationManager.ConnectionStrings(
            "IxsaLix.My.MySettings.EVADIFFConnectionString").ConnectionString)

    ''' <summary>
    ''' Restricts quantity input to digits and backspace by turning every other character into
    ''' Chr(0) before the box receives it.
    ''' </summary>
    Private Sub TextBoxQuant_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBoxQuant.KeyPress
        Dim TastoPremuto As Short

        TastoPremuto = Asc(e.KeyChar)

        ' Keys.D0 and Keys.D9 equal the character codes of "0" and "9", so this pair of tests
        ' keeps only digits, backspace and the FinalMode code.
        If (TastoPremuto < Keys.D0 And TastoPremuto <> Keys.FinalMode And TastoPremuto <> Keys.Back) Then
            TastoPremuto = 0
        ElseIf (TastoPremuto > Keys.D9) Then
            TastoPremuto = 0
        End If
        If e.KeyChar = "0" And TextBoxQuant.TextLength = 0 Then ' ' car scemo evitare il valore 0 
            TastoPremuto = 0
        End If

        e.KeyChar = Chr(TastoPremuto)

    End Sub

    ''' <summary>
    ''' Runs only when the tick falls within the first second of 6:00, 14:00 or 22:00. The
    ''' previous-shift grid is filled before the current one so the shared date and shift fields end
    ''' up holding the new shift.
    ''' </summary>
    Private Sub TimerStShift_Tick(sender As Object, e As EventArgs) Handles TimerStShift.Tick
        If ((Hour(Now()) = 6) Or (Hour(Now()) = 14) Or (Hour(Now()) = 22)) And (Minute(Now()) = 0) And (Second(Now()) < 1) Then
            dataoraold()
            updatedtgridviewold()
            dataora()
            updatedtgridview()
            If varoperator <> 0 Then
                varoperator = 0
                TextBoxQuant.ReadOnly = True
                TextBoxQuant.BackColor = Color.LightYellow
                ' The integer 1 is converted to the text "1", so the quantity defaults to one
                ' unit.
                TextBoxQuant.Text = 1
                varlinassy = ""
                varlinhe = ""
                varcodmod = ""
                varcoddif = ""
                TextBoxCodOpr.Text = ""
                TextBoxLinAssy.Text = ""
                TextBoxLinHe.Text = ""
                TextBoxCodMod.Text = ""
                TextBoxCodDif.Text = ""
                TextBoxDataEnty.Text = ""
                MessageBox.Show("Turno Terminato, Logout operatore eseguito", "Info")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same reset as the shift-change logout, but triggered by the operator; with nobody logged in
    ''' it only shows a prompt.
    ''' </summary>
    Private Sub ButtonLogout_Click(sender As Object, e As EventArgs) Handles ButtonLogout.Click
        If varoperator <> 0 Then
            varoperator = 0
            TextBoxQuant.ReadOnly = True
            TextBoxQuant.BackColor = Color.LightYellow
            TextBoxQuant.Text = 1
            varlinassy = ""
            varlinhe = ""
            varcodmod = ""
            varcoddif = ""
            TextBoxCodOpr.Text = ""
            TextBoxLinAssy.Text = ""
            TextBoxLinHe.Text = ""
            TextBoxCodMod.Text = ""
            TextBoxCodDif.Text = ""
            TextBoxDataEnty.Text = ""
            MessageBox.Show("Logout Operatore Eseguito", "Info")
        Else
            MessageBox.Show("Eseguire Login Operatore", "Info")
        End If
    End Sub

    ''' <summary>
    ''' KeyUp fires on every key, but nothing happens until the text ends in "£", which marks a
    ''' complete scan.
    ''' </summary>
    Private Sub TextBoxDataEnty_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxDataEnty.KeyUp

        If Microsoft.VisualBasic.Right(TextBoxDataEnty.Text, 1) = "£" Then
            Dim denty
            ' The prefix includes the apostrophe, so "MOD'12£" gives "MOD'" and code "12".
            denty = Microsoft.VisualBasic.Left(TextBoxDataEnty.Text, 4)
            If denty = "OPR'" Then
                ' Replace removes every occurrence, so both the prefix and the terminator are
                ' stripped wherever they appear.
                varoperator = Replace(TextBoxDataEnty.Text, "OPR'", "")
                varoperator = Replace(varoperator, "£", "")
                ' A part between prefix and "£" that CInt can't read counts as code 0.
                Try
                    varoperator = CInt(varoperator)
                Catch
                    varoperator = 0
                End Try

                ' Codes of 900 or more unlock the quantity box; lower codes keep it read-only at
                ' 1, so each completed record inserts a single row.
                If varoperator >= 900 Then
                    TextBoxQuant.ReadOnly = False
                    TextBoxQuant.BackColor = Color.White
                    TextBoxQuant.Text = 1
                Else
                    TextBoxQuant.ReadOnly = True
                    TextBoxQuant.BackColor = Color.LightYellow
                    TextBoxQuant.Text = 1
                End If
            End If

            ' This runs after the login branch, so an OPR scan with code 0, or one that is not a
            ' number, lands in the logged-out message.
            If varoperator <> 0 Then
                ' Any other prefix is rejected. The entry box is cleared in each branch so the
                ' next scan starts from empty text.
                If denty = "ASS'" Or denty = "HEL'" Or denty = "MOD'" Or denty = "DIF'" Or denty = "OPR'" Then
                    If denty = "OPR'" Then
                        ' Shows the operator description; a code with no configured key leaves the
                        ' box empty but still counts as logged in.
                        TextBoxCodOpr.Text = AppSettings("OPR" & varoperator)
                        TextBoxDataEnty.Text = ""
                    End If

                    ' Each code scan overwrites the earlier value of its kind, so codes can be
                    ' scanned in any order and rescanned before the record completes.
                    If denty = "ASS'" Then
                        varlinassy = Replace(TextBoxDataEnty.Text, "ASS'", "")
                        varlinassy = Replace(varlinassy, "£", "")
                        TextBoxLinAssy.Text = AppSettings("ASS" & varlinassy)
                        TextBoxDataEnty.Text = ""
                    End If

                    If denty = "HEL'" Then
                        varlinhe = Replace(TextBoxDataEnty.Text, "HEL'", "")
                        varlinhe = Replace(varlinhe, "£", "")
                        TextBoxLinHe.Text = AppSettings("HEL" & varlinhe)
                        TextBoxDataEnty.Text = ""
                    End If

                    If denty = "MOD'" Then
                        varcodmod = Replace(TextBoxDataEnty.Text, "MOD'", "")
                        varcodmod = Replace(varcodmod, "£", "")
                        TextBoxCodMod.Text = AppSettings("MOD" & varcodmod)
                        TextBoxDataEnty.Text = ""
                    End If

                    If denty = "DIF'" Then
                        varcoddif = Replace(TextBoxDataEnty.Text, "DIF'", "")
                        varcoddif = Replace(varcoddif, "£", "")
                        TextBoxCodDif.Text = AppSettings("DIF" & varcoddif)
                        TextBoxDataEnty.Text = ""
                    End If
                Else
                    MessageBox.Show("Barcode non riconosciuto!", "Info")
                    TextBoxDataEnty.Text = ""
                End If

                ' The record is written only when the fourth missing code arrives; the operator
                ' stays logged in afterwards.
                If varlinassy <> "" And varlinhe <> "" And varcodmod <> "" And varcoddif <> "" Then
                    ' Refreshes date, time and shift so the row carries the moment of insertion
                    ' and the current shift.
                    dataora()
                    Dim query As String = "INSERT INTO REWORK_ELIO (Data, Ora, Turno, Cod_Opr, Desc_Opr, Linea_Assy, Linea_He, Cod_Mod, Desc_Mod, Cod_Dif, Desc_Dif, Transferred) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, '0')"
                    ' Array order must match @p0 to @p10 in the query, because ExecuteQuery names
                    ' each parameter by its index. Descriptions are looked up again from
                    ' configuration rather than read from the text boxes.
                    Dim values As Object() = {vardata, varora, varturno, varoperator, AppSettings("OPR" & varoperator), varlinassy, varlinhe, varcodmod, AppSettings("MOD" & varcodmod), varcoddif, AppSettings("DIF" & varcoddif)}

                    If TextBoxQuant.Text = "" Then
                        TextBoxQuant.Text = 1
                    End If

                    ' The quantity text is converted to a whole number; "3" inserts three
                    ' identical rows with the same time stamp.
                    For i As Integer = 1 To TextBoxQuant.Text Step 1
                        ExecuteQuery(query, values)
                    Next

                    ' Clears the four codes and resets the quantity to 1 for the next record; the
                    ' operator code and its description remain.
                    varlinassy = ""
                    varlinhe = ""
                    varcodmod = ""
                    varcoddif = ""
                    TextBoxLinAssy.Text = ""
                    TextBoxLinHe.Text = ""
                    TextBoxCodMod.Text = ""
                    TextBoxCodDif.Text = ""
                    TextBoxQuant.Text = 1

                ' Recounts the current shift so the new rows appear in the grid.
                updatedtgridview()
                End If
            Else
                MessageBox.Show("Eseguire Login Operatore", "Info")
                TextBoxDataEnty.Text = ""
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the shared connection just for this command; Finally closes it even if the command
    ''' throws.
    ''' </summary>
    Public Sub ExecuteQuery(ByVal query As String)

        Dim Command As New SqlClient.SqlCommand(query, connection)
        connection.Open()
        Try
            Command.ExecuteNonQuery()
        Finally
            connection.Close()
        End Try

    End Sub

    Public Sub ExecuteQuery(ByVal query As String, ByVal values As Object())

        Dim Command As New SqlClient.SqlCommand(query, connection)
        For p As Integer = 0 To values.Length - 1
            Command.Parameters.AddWithValue("@p" & p, Convert.ToString(values(p)))
        Next
        connection.Open()
        Try
            Command.ExecuteNonQuery()
        Finally
            connection.Close()
        End Try

    End Sub

   
    ''' <summary>
    ''' Starts logged out. The previous-shift grid is loaded first so the shared fields finish on
    ''' the current shift.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        varoperator = 0
        MessageBox.Show("Eseguire Login Operatore.", "Info")
        dataoraold()
        updatedtgridviewold()
        dataora()
        updatedtgridview()
       
    End Sub

    ''' <summary>
    ''' Shift 1 covers hours 6 to 13, shift 2 hours 14 to 21, and shift 3 hours 22 to 5. Before 6
    ''' the date is moved back one day, so at 02:30 the shift is 3 and the date is that of the
    ''' evening it began.
    ''' </summary>
    Sub dataora()

        Dim data = DateAndTime.Now
        If Hour(Now()) > 5 And Hour(Now()) < 14 Then varturno = "1"
        If Hour(Now()) > 13 And Hour(Now()) < 22 Then varturno = "2"
        If (Hour(Now()) > 21) Or (Hour(Now()) < 6) Then varturno = "3"
        If Hour(Now()) < 6 Then data = DateAndTime.Now.AddDays(-1)
        Dim anno = CStr(data.year)
        Dim mese = CStr(data.month)
        Dim giorno = CStr(data.day)
        Dim ora = CStr(Hour(Now()))
        Dim minuti = CStr(Minute(Now()))
        Dim secondi = CStr(Second(Now()))

        ' Pads single digits so every part has two characters and the date text matches one format
        ' throughout.
        If Len(mese) = 1 Then mese = "0" & mese
        If Len(giorno) = 1 Then giorno = "0" & giorno
        If Len(ora) = 1 Then ora = "0" & ora
        If Len(minuti) = 1 Then minuti = "0" & minuti
        If Len(secondi) = 1 Then secondi = "0" & secondi

        vardata = anno & "-" & mese & "-" & giorno
        varora = ora & ":" & minuti & ":" & secondi

    End Sub

    ''' <summary>
    ''' Sets the shift before the current one. During hours 6 to 13 that is yesterday's shift 3;
    ''' during 14 to 21, today's shift 1; at 22 or 23, today's shift 2; and before 6, yesterday's
    ''' shift 2.
    ''' </summary>
    Sub dataoraold()

        Dim data = DateAndTime.Now
        If Hour(Now()) > 5 And Hour(Now()) < 14 Then varturno = "3" : data = DateAndTime.Now.AddDays(-1)
        If Hour(Now()) > 13 And Hour(Now()) < 22 Then varturno = "1"
        ' Both statements after Then belong to the single-line If, so the date moves back only
        ' when the hour is also before 6.
        If (Hour(Now()) > 21) Or (Hour(Now()) < 6) Then varturno = "2" : If Hour(Now()) < 6 Then data = DateAndTime.Now.AddDays(-1)
        Dim anno = CStr(data.year)
        Dim mese = CStr(data.month)
        Dim giorno = CStr(data.day)
        Dim ora = CStr(Hour(Now()))
        Dim minuti = CStr(Minute(Now()))
        Dim secondi = CStr(Second(Now()))

        If Len(mese) = 1 Then mese = "0" & mese
        If Len(giorno) = 1 Then giorno = "0" & giorno
        If Len(ora) = 1 Then ora = "0" & ora
        If Len(minuti) = 1 Then minuti = "0" & minuti
        If Len(secondi) = 1 Then secondi = "0" & secondi

        vardata = anno & "-" & mese & "-" & giorno
        varora = ora & ":" & minuti & ":" & secondi

    End Sub

    ''' <summary>
    ''' Counts rows per defect for the date and shift in vardata and varturno, then shows the counts
    ''' highest first.
    ''' </summary>
    Sub updatedtgridview()


        Dim table As DataTable

        table = New DataTable
        Dim DiffTableEl As List(Of DataTableName) = New List(Of DataTableName)
        Dim DiffTableEl1 As List(Of DataTableName) = New List(Of DataTableName)

        Dim ConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings(
            "IxsaLix.My.MySettings.EVADIFFConnectionString").ConnectionString

        Using connection1 As New SqlConnection(ConnectionString)
            Using command As New SqlCommand("SELECT * FROM dbo.REWORK_ELIO WHERE Data = @Data AND Turno = @Turno ORDER BY Cod_Dif ASC", connection1)
                command.Parameters.AddWithValue("@Data", vardata)
                command.Parameters.AddWithValue("@Turno", varturno)
                connection1.Open()

                Dim reader As SqlDataReader = command.ExecuteReader()
                table.Load(reader)

            End Using
        End Using

        ' Counts runs of equal values in column index 10, which the ORDER BY keeps adjacent when
        ' that column is Cod_Dif. For values 3, 3, 7 the first row differs from the starting 0 and
        ' adds (0, DIF0); then (2, DIF3) is added when 7 arrives, and (1, DIF7) after the loop.
        Dim r As Integer = 0
        Dim e As Integer = 0
        Dim codific As Object = 0
        For Each row As DataRow In table.Rows

            If table.Rows(r).Item(10) <> codific Then
                DiffTableEl.Add(New DataTableName(e, AppSettings("DIF" & codific)))
                codific = table.Rows(r).Item(10)
                e = 1
            Else
                e = e + 1
            End If

            r = r + 1

        Next row

        ' Adds the last run; with no rows this is the only entry, (0, DIF0).
        DiffTableEl.Add(New DataTableName(e, AppSettings("DIF" & codific)))

        ' Sorts the list by count, highest first, and copies it into a new list for binding.
        For Each h As DataTableName In (From s In DiffTableEl Order By s.Eventi Descending Select s)
            DiffTableEl1.Add(New DataTableName(h.Eventi, h.Difetto))
        Next


        ' A bound list shows one column per public property of DataTableName.
        DataGridViewDiffPart.DataSource = DiffTableEl1
        DataGridViewDiffPart.AutoResizeColumns()

    End Sub

    ''' <summary>
    ''' Same counting as updatedtgridview but for the grid of the previous shift; it depends on
    ''' dataoraold having set vardata and varturno just before.
    ''' </summary>
    Sub updatedtgridviewold()


        Dim table As DataTable

        table = New DataTable
        Dim DiffTableEl As List(Of DataTableName) = New List(Of DataTableName)
        Dim DiffTableEl1 As List(Of DataTableName) = New List(Of DataTableName)

        Dim ConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings(
            "IxsaLix.My.MySettings.EVADIFFConnectionString").ConnectionString

        Using connection1 As New SqlConnection(ConnectionString)
            Using command As New SqlCommand("SELECT * FROM dbo.REWORK_ELIO WHERE Data = @Data AND Turno = @Turno ORDER BY Cod_Dif ASC", connection1)
                command.Parameters.AddWithValue("@Data", vardata)
                command.Parameters.AddWithValue("@Turno", varturno)
                connection1.Open()

                Dim reader As SqlDataReader = command.ExecuteReader()
                table.Load(reader)

            End Using
        End Using

        Dim r As Integer = 0
        Dim e As Integer = 0
        Dim codific As Object = 0
        For Each row As DataRow In table.Rows

            If table.Rows(r).Item(10) <> codific Then
                DiffTableEl.Add(New DataTableName(e, AppSettings("DIF" & codific)))
                codific = table.Rows(r).Item(10)
                e = 1
            Else
                e = e + 1
            End If

            r = r + 1

        Next row

        DiffTableEl.Add(New DataTableName(e, AppSettings("DIF" & codific)))

        For Each h As DataTableName In (From s In DiffTableEl Order By s.Eventi Descending Select s)
            DiffTableEl1.Add(New DataTableName(h.Eventi, h.Difetto))
        Next


        DataGridViewDiffPartOld.DataSource = DiffTableEl1
        DataGridViewDiffPartOld.AutoResizeColumns()

    End Sub

End Class
