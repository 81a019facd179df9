' Drives Form1 as a user does: text into its boxes, PerformClick on its buttons, results read from
' its lists and the files it writes. Modal windows are answered from a Timer on the same thread.
Module Tests
    ''' <summary>
    ''' Main tallies these across the tests, and the count of failures alone decides the process
    ''' exit code.
    ''' </summary>
    Dim passed, failed As Integer
    ''' <summary>
    ''' Click fills this before pressing a button, and Answer takes one name for each file dialog it
    ''' meets. Dequeue throws on an empty queue, so each dialog a button opens needs a name queued
    ''' for it, and Main clears leftovers before every test.
    ''' </summary>
    ReadOnly answers As New Queue(Of String) ' file names for the next file dialogs; Nothing cancels
    ''' <summary>
    ''' Click clears this just before its button press, so afterwards it holds only the boxes raised
    ''' by that press.
    ''' </summary>
    ReadOnly messages As New List(Of String)  ' MsgBox texts, in order
    ''' <summary>
    ''' Fixture files and the files Form1 writes beside them all go into this one folder. Main
    ''' creates it and nothing here empties it, so each run overwrites the last run's files.
    ''' </summary>
    ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "dxmsms_tests")

    ' Two proteins; a DX list with a dead-end of WEKQYR, the pair AGVKLDR x FTNKGLR and a mass with
    ' no match; an MGF with the pair's heavy and light spectra and the dead-end's, out of mass order.
    ReadOnly proteins() As String = {"AGVKLDRWEKQYR", "SPEKFTNKGLR"}
    ''' <summary>
    ''' Each line holds two masses, a third number and a label, all tab separated. WriteToFile finds
    ''' its rows by the label in the fourth field.
    ''' </summary>
    ReadOnly dxList() As String = {"1065.53637" & vbTab & "1077.61169" & vbTab & "1500" & vbTab & "dead-end",
                                   "1730.99115" & vbTab & "1743.06647" & vbTab & "1200" & vbTab & "pair",
                                   "2500.50000" & vbTab & "2512.57532" & vbTab & "900" & vbTab & "none"}
    ''' <summary>
    ''' The records are heavy, dead-end, light, which is not their mass order, so the precursor file
    ''' must be sorted. The light record's last peak is the one SpectrumView expects at the end of
    ''' its listing.
    ''' </summary>
    ReadOnly mgf() As String = {
        "BEGIN IONS", "TITLE=heavy", "PEPMASS=581.69367 40000", "CHARGE=3+", "RTINSECONDS=1205", "SCANS=102",
        "175.11895 300", "290.14589 500", "249.12337 400", "727.46756 800", "758.47338 600", "690.95736 500", "END IONS",
        "BEGIN IONS", "TITLE=dead-end", "PEPMASS=533.27182 20000", "CHARGE=2+", "RTINSECONDS=1498", "SCANS=103",
        "175.11895 100", "END IONS",
        "BEGIN IONS", "TITLE=light", "PEPMASS=577.66857 50000", "CHARGE=3+", "RTINSECONDS=1200.4", "SCANS=101",
        "175.11895 300", "290.14589 500", "403.22995 800", "249.12337 400", "288.20301 600",
        "721.42990 900", "752.43572 700", "684.91970 650", "END IONS"}

    ''' <summary>
    ''' A failure is an exception whose message is the text given here; Main catches it and prints
    ''' it beside the test name.
    ''' </summary>
    Sub Check(ok As Boolean, what As String)
        If Not ok Then Throw New Exception(what)
    End Sub

    ''' <summary>
    ''' Lines are joined with CRLF plus a final one, any file of that name is replaced, and the full
    ''' path is returned so it can be queued as a dialog answer.
    ''' </summary>
    Function Write(name As String, lines() As String) As String
        Dim p As String = Path.Combine(dir, name)
        File.WriteAllText(p, String.Join(vbCrLf, lines) & vbCrLf)
        Return p
    End Function

    ''' <summary>
    ''' A Timer raises this on the UI thread, including while a modal dialog runs its own message
    ''' loop. That lets a blocked PerformClick be answered without another thread.
    ''' </summary>
    Sub Answer(sender As Object, e As EventArgs)
        ' The forms are copied to a list first, because pressing OK or Open closes a form and
        ' changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            Dim buttons = f.Controls.OfType(Of Button)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                ' The box's text is read by reflection from its non-public msgbox_text field,
                ' since it is shown nowhere else the test can reach.
                messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                buttons.First(Function(b) b.Text = "OK").PerformClick()
            ElseIf buttons.Any(Function(b) b.Text = "Open") Then
                Dim name As String = answers.Dequeue()
                ' A queued Nothing presses Cancel, so the form sees a cancelled dialog.
                If name Is Nothing Then buttons.First(Function(b) b.Text = "Cancel").PerformClick() : Continue For
                Dim label = f.Controls.OfType(Of Label)().First(Function(l) l.Text = "File name:")
                ' The file name box is taken to be the ComboBox level with the "File name:" label,
                ' because the dialog's controls are not looked up by name.
                f.Controls.OfType(Of ComboBox)().First(Function(c) c.Top = label.Top).Text = name
                buttons.First(Function(b) b.Text = "Open").PerformClick()
            End If
        Next
    End Sub

    Function Ctl(Of T As Control)(f As Form, name As String) As T
        ' Only the form's direct children are searched. A missing name gives Nothing, so the
        ' failure shows up later as a null reference.
        Return CType(f.Controls(name), T)
    End Function

    Sub Click(f As Form, button As String, ParamArray files() As String)
        ' Names are queued before the press because PerformClick does not return until the Timer
        ' has answered every dialog it opens.
        For Each name In files : answers.Enqueue(name) : Next
        messages.Clear()
        Ctl(Of Button)(f, button).PerformClick()
    End Sub

    Function Items(f As Form, list As String) As List(Of String)
        Return Ctl(Of ListBox)(f, list).Items.Cast(Of Object)().Select(Function(o) CStr(o)).ToList()
    End Function

    ''' <summary>
    ''' The zoom range lives in non-public fields of Form1 itself, not of the spectrum window, so it
    ''' is read there by reflection.
    ''' </summary>
    Function Field(f As Form, name As String) As Double
        Return CDbl(GetType(DX_MSMS_Match_ESI.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
    End Function

    Function NewForm() As DX_MSMS_Match_ESI.Form1
        Dim f As New DX_MSMS_Match_ESI.Form1()
        ' Show makes the form visible with its controls created, as a user's window would be.
        f.Show()
        Return f
    End Function

    ' A window with the proteins, the DX list and the MGF loaded, as a user would load them.
    Function Loaded() As DX_MSMS_Match_ESI.Form1
        Dim f = NewForm()
        Click(f, "Button3", Write("proteins.txt", proteins))
        Click(f, "Button4", Write("dx.txt", dxList))
        Click(f, "Button5", Write("run.mgf", mgf))
        ' SettingsChangeWhatRunFinds treats ComboBox4 as the missed-cleavage count, and all of its
        ' expected counts start from this 1.
        Ctl(Of ComboBox)(f, "ComboBox4").Text = "1"
        Return f
    End Function

    Function Run(f As Form) As List(Of String)
        Click(f, "Button1")
        Return Items(f, "ListBox1")
    End Function

    Function PairLine(lines As List(Of String)) As String
        ' Peptides are shown with their flanking residues, and "-" marks a protein end. AGVKLDR is
        ' residues 1-7 of the first protein, followed by W. FTNKGLR is residues 5-11 of the
        ' second, preceded by K.
        Return lines.FirstOrDefault(Function(l) l.Contains("(-)AGVKLDR(W)") And l.Contains("(K)FTNKGLR(-)"))
    End Function

    Function Fields(line As String) As String()
        ' Runs of spaces in the padded list lines become single separators; tabs are not split on.
        Return Split(System.Text.RegularExpressions.Regex.Replace(line, " +", " ").Trim(), " ")
    End Function

    Sub LoadAndUpdateProteins()
        Dim f = NewForm()
        Click(f, "Button3", Write("proteins.txt", proteins))
        ' The box must hold exactly the two loaded sequences, in file order, as its first two
        ' lines.
        Check(Ctl(Of TextBox)(f, "TextBox9").Lines.Take(2).SequenceEqual(proteins), "sequences not in the box")
        Click(f, "Button2")
        ' Empty fields left by repeated tabs are dropped, so the number and length of each protein
        ' come first. The lengths of the two sequences are 13 and 11.
        Dim rows = Items(f, "ListBox4").Select(Function(r) Split(r, vbTab).Where(Function(x) x <> "").ToArray()).ToList()
        Check(rows.Count = 2, "ListBox4 has " & rows.Count & " rows")
        Check(rows(0)(0) = "1" And rows(0)(1) = "13" And rows(1)(0) = "2" And rows(1)(1) = "11", "protein lengths wrong")
    End Sub

    Sub LoadMgfWritesSortedPrecursors()
        Dim f = NewForm()
        Click(f, "Button5", Write("load.mgf", mgf))
        ' Form1 writes this file beside the MGF, named from its base name "load".
        Dim rows = File.ReadAllLines(Path.Combine(dir, "load_precursors.txt")).Select(Function(l) Split(l, vbTab)).ToList()
        Check(rows.Count = 3, rows.Count & " precursors")
        Check(rows.Select(Function(r) Val(r(0))).SequenceEqual(rows.Select(Function(r) Val(r(0))).OrderBy(Function(m) m)), "not sorted by mass")
        ' The dead-end record is the lightest, so after sorting the light record comes second.
        Check(Math.Abs(Val(rows(1)(0)) - 1730.99115) < 0.001, "light precursor mass " & rows(1)(0))
        ' charge, retention time in s and scan of each record: dead-end, light, heavy
        Check(rows.Select(Function(r) Val(r(5)) & "/" & Val(r(6)) & "/" & Val(r(7))).SequenceEqual({"2/1498/103", "3/1200/101", "3/1205/102"}), "charge, rt or scan wrong")
    End Sub

    Sub CancelledDialogChangesNothing()
        Dim f = NewForm()
        Ctl(Of TextBox)(f, "TextBox9").Text = "PEPTIDEK"
        ' The Nothing is cast so that the ParamArray gets one Nothing element. A bare Nothing
        ' would make the whole array Nothing, and Click would fail.
        Click(f, "Button3", CType(Nothing, String))
        Check(Ctl(Of TextBox)(f, "TextBox9").Text = "PEPTIDEK", "sequences changed")
        Click(f, "Button5", CType(Nothing, String))
        ' An empty queue shows that Answer met a dialog and spent the queued Nothing on it.
        Check(answers.Count = 0, "no dialog was shown")
    End Sub

    Sub ChooseCrosslinker()
        Dim f = NewForm()
        Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = 1
        Check(Ctl(Of ComboBox)(f, "ComboBox5").Text = "4.02511", "DX is " & Ctl(Of ComboBox)(f, "ComboBox5").Text)
        ' Val parses the box text, so the numbers are compared within a tolerance rather than
        ' exactly.
        Check(Math.Abs(Val(Ctl(Of TextBox)(f, "TextBox12").Text) - 137.0608) < 0.0001, "Mip")
        Check(Val(Ctl(Of TextBox)(f, "TextBox4").Text) = 0 And Math.Abs(Val(Ctl(Of TextBox)(f, "TextBox5").Text) + 18.010565) < 0.000001, "Mde or Mi")
        Check(Val(Ctl(Of TextBox)(f, "TextBox2").Text) = 0 And Val(Ctl(Of ComboBox)(f, "ComboBox12").Text) = 0, "clrest")
    End Sub

    Sub RunListsPairAndDeadEnd()
        Dim f = Loaded()
        Dim lines = Run(f)
        Check(messages.Any(Function(m) m.Contains("satisfying conditions peptides")), "no peptide count shown")
        Dim pair As String = PairLine(lines)
        Check(pair IsNot Nothing, "pair not listed")
        Dim v = Fields(pair)
        ' number, mass, charge, scan, matches, mass, ppm, "ppm", peptide 1, protein, positions, peptide 2, ...
        Check(v(0) = "2" And v(2) = "+3" And v(3) = "101" And v(9) = "1" And v(10) = "1-7" And v(12) = "2" And v(13) = "5-11", "pair fields: " & pair)
        Check(Val(v(14)) > 0 And Val(v(15)) = 100 And Val(v(16)) > 0, "scores: " & pair)
        ' A dead-end is listed with "O" in the partner's place. WEKQYR is residues 8-13 of protein
        ' 1, preceded by R.
        Check(lines.Any(Function(l) l.Contains("(R)WEKQYR(-)") And l.Contains("(-)O(-)")), "dead-end not listed")
        ' Two of the three DX masses match: the pair and the dead-end. The third mass has no
        ' match.
        Check(lines.Contains(" 2 masses were matched"), "matched count")
        ' Each protein twice: the windows of the two equal first partners overlap, and both passes
        ' must still find all four pairs.
        Click(f, "Button3", Write("twice.txt", proteins.Concat(proteins).ToArray()))
        lines = Run(f)
        ' With two copies of each protein, each AGVKLDR pairs with each FTNKGLR, giving 2 × 2 = 4
        ' matches for the pair's mass.
        Check(lines.Contains("2" & vbTab & "1730.99" & vbTab & "Number of matches by mass:  4"), "pairs counted by mass")
        Check(lines.Where(Function(l) l.Contains("AGVKLDR(W)") And l.Contains("FTNKGLR(-)")).Count() = 4, "pairs listed")
    End Sub

    Sub WriteToFile()
        Dim f = Loaded()
        Ctl(Of CheckBox)(f, "CheckBox4").Checked = True
        Dim listed = Fields(PairLine(Run(f)))
        ' With CheckBox4 set, Run writes this file, named from the DX list's base name "dx".
        Dim rows = File.ReadAllLines(Path.Combine(dir, "dx_DXMSMS.txt")).Select(Function(l) Split(l, vbTab)).ToList()
        Dim pair = rows.First(Function(r) r(3) = "pair")
        ' the DX list line, matches, mass, ppm, then protein, start, end, CL site, peptide of each partner, scores
        Check(pair(0) = "1730.99115" And pair(7) = "1" And pair(8) = "1" And pair(9) = "7" And pair(10) = "4" And pair(12) = "AGVKLDR", "pair row")
        ' The same rule applies to the partner: FTNKGLR starts at 5 with K fourth, so the site is
        ' 5 + 3 = 8.
        Check(pair(14) = "2" And pair(15) = "5" And pair(16) = "11" And pair(17) = "8" And pair(19) = "FTNKGLR", "partner")
        Check(Val(pair(21)) > 0 And pair(22) = "100" And Val(pair(23)) > 0, "scores")
        Check(pair(21) = listed(14), "match percentage " & pair(21) & " in the file, " & listed(14) & " in the list")
        Check(rows.Any(Function(r) r(3) = "dead-end" And r(12) = "WEKQYR"), "dead-end row")
        ' A mass without a match must come back as its original four fields only.
        Check(rows.Any(Function(r) r.Length = 4 And r(3) = "none"), "unmatched mass not written back")
        Check(messages.Last().Contains("dx_DXMSMS.txt"), "no message")
    End Sub

    Function PeptideCount(f As Form) As Integer
        ' Val reads only the leading number, so the count must open the line that mentions it.
        Return CInt(Val(Run(f).First(Function(l) l.Contains("satisfying conditions peptides"))))
    End Function

    ' Each setting is set and reset in turn: the peptide count, or the listed pairs, must change.
    Sub SettingsChangeWhatRunFinds()
        Dim f = Loaded()
        Dim missed = Ctl(Of ComboBox)(f, "ComboBox4")
        ' Every expected count is fixed by the two proteins and Loaded's missed value of 1. Each
        ' setting is reverted before the next one, so all counts compare against that start.
        Check(PeptideCount(f) = 7, "4 peptides and 3 entries by default")
        Ctl(Of ComboBox)(f, "ComboBox2").Text = "all"
        Check(PeptideCount(f) = 3, "digest sites all")
        Ctl(Of ComboBox)(f, "ComboBox2").Text = "KR"
        missed.Text = "2"
        Check(PeptideCount(f) = 6, "exactly 2 missed")
        Ctl(Of CheckBox)(f, "CheckBox3").Checked = True
        Check(PeptideCount(f) = 12, "up to 2 missed")
        Ctl(Of CheckBox)(f, "CheckBox3").Checked = False
        ' Index 5 is the entry the check message calls "missed all".
        missed.SelectedIndex = 5
        Check(PeptideCount(f) = 13, "missed all")
        missed.Text = "1"
        Ctl(Of ComboBox)(f, "ComboBox3").Text = "all"
        Check(PeptideCount(f) = 8, "CL sites all")
        Ctl(Of ComboBox)(f, "ComboBox3").Text = "K"
        Ctl(Of CheckBox)(f, "CheckBox5").Checked = True
        Check(PeptideCount(f) = 8, "including CL site")
        Ctl(Of CheckBox)(f, "CheckBox5").Checked = False
        Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
        Dim deadEnds = Run(f)
        ' With CheckBox1 the pair disappears and WEKQYR appears on two lines; with CheckBox2 it
        ' appears on one.
        Check(PairLine(deadEnds) Is Nothing And deadEnds.Where(Function(l) l.Contains("WEKQYR")).Count() = 2, "dead-ends only")
        Ctl(Of CheckBox)(f, "CheckBox1").Checked = False
        Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
        Dim intra = Run(f)
        Check(PairLine(intra) Is Nothing And intra.Where(Function(l) l.Contains("WEKQYR")).Count() = 1, "intra-peptide only")
    End Sub

    Function SpectrumWindow() As Form
        ' Last throws when no visible window has this title, so a spectrum window that never
        ' opened fails the test.
        Return Application.OpenForms.Cast(Of Form)().Last(Function(w) w.Text = "MS/MS spectrum view" And w.Visible)
    End Function

    Sub SpectrumView()
        Dim f = Loaded()
        Dim lb = Ctl(Of ListBox)(f, "ListBox1")
        Run(f)
        ' With nothing selected, Button6 must raise only this one message and open no window.
        lb.SelectedIndex = -1
        Click(f, "Button6")
        Check(messages.SequenceEqual({"MSMS spectrum is not found."}), "no message for no selection")
        lb.SelectedItem = PairLine(Items(f, "ListBox1"))
        Click(f, "Button6")
        Dim ms = SpectrumWindow()
        ' Each ListBox of the window is flattened to one string joined by "|". The first must be
        ' the light record and the second the heavy one.
        Dim records = ms.Controls.OfType(Of ListBox)().Select(Function(l) String.Join("|", l.Items.Cast(Of String)())).ToList()
        Check(records.Count = 2 And records(0).Contains("TITLE=light|") And records(0).EndsWith("684.91970 650|END IONS"), "light record")
        Check(records(1).Contains("TITLE=heavy|") And records(1).EndsWith("END IONS"), "heavy record")
        Dim table = ms.Controls.OfType(Of RichTextBox)().Single()
        Check(table.Text.Contains("(-)AGVKLDR(W)") And table.Text.Contains("(K)FTNKGLR(-)"), "peptides not in the table")
        ' At charge 1, y3 of AGVKLDR is a matched ion, shown in red, and b3 is not.
        Dim y3 = table.Text.IndexOf("   403.23")
        table.Select(y3 + 3, 6)
        Check(y3 > 0 And table.SelectionColor = Drawing.Color.Red, "matched ion not marked")
        table.Select(table.Text.IndexOf("   228.13") + 3, 6)
        Check(table.SelectionColor <> Drawing.Color.Red, "unmatched ion marked")
    End Sub

    Sub Mouse(w As Form, handler As String, x As Integer, y As Integer)
        ' Control's protected handlers are invoked by reflection, so the window's overrides run as
        ' for a real left click without moving the pointer.
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Sub ZoomAndPan()
        Dim f = Loaded()
        Run(f)
        Ctl(Of ListBox)(f, "ListBox1").SelectedItem = PairLine(Items(f, "ListBox1"))
        Click(f, "Button6")
        Dim ms = SpectrumWindow()
        Dim full = Field(f, "mmaxst")
        ' 752.43572 is the largest m/z among the light record's peaks, so the full view runs from
        ' 0 to it.
        Check(Field(f, "mminst") = 0 And full = 752.43572, "full range")
        Mouse(ms, "OnMouseDown", 385, 200) : Mouse(ms, "OnMouseUp", 93, 300)
        ' A drag between two x positions sets a new range; this drag must give full/10 to full/2.
        Check(Math.Abs(Field(f, "mminst") - full / 10) < 0.000001 And Math.Abs(Field(f, "mmaxst") - full / 2) < 0.000001, "zoom")
        Mouse(ms, "OnMouseDown", 300, 430) : Mouse(ms, "OnMouseUp", 400, 430)
        ' Worked value: 100 × 0.4 × 752.43572 / 730 ≈ 41.23. A 100-pixel sideways drag must lower
        ' both ends by that amount, to about 34.01 and 334.99.
        Dim shift = 100 * 0.4 * full / 730
        Check(Math.Abs(Field(f, "mminst") - (full / 10 - shift)) < 0.000001 And Math.Abs(Field(f, "mmaxst") - (full / 2 - shift)) < 0.000001, "pan")
        ' A press and release at the same point count as a click, and a click must restore 0 to
        ' full.
        Mouse(ms, "OnMouseDown", 200, 200) : Mouse(ms, "OnMouseUp", 200, 200)
        Check(Field(f, "mminst") = 0 And Field(f, "mmaxst") = full, "a click shows the full range")
    End Sub

    ' The program's own start: My.Application opens Form1 with its lists filled and a value chosen.
    Sub Start()
        Dim seen As String = Nothing
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               ' The Timer polls until the program's own Form1 is visible, then
                               ' stops so it checks only once.
                               Dim w = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) TypeOf x Is DX_MSMS_Match_ESI.Form1 And x.Visible)
                               If w Is Nothing Then Exit Sub
                               t.Stop()
                               Dim boxes = w.Controls.OfType(Of ComboBox)().ToList()
                               If boxes.Count = 12 And boxes.All(Function(c) c.Items.Count > 0 And c.SelectedIndex >= 0) Then seen = "filled"
                               ' A wrong control count or default text replaces "filled", so the
                               ' final Check reports which of the two checks failed.
                               If Not (w.Controls.Count = 76 And Ctl(Of Button)(w, "Button1").Text = "Run" And Ctl(Of TextBox)(w, "TextBox1").Text = "0") Then seen = "controls"
                               ' Closing the main form ends the message loop the entry point
                               ' started, which lets Invoke return.
                               w.Close()
                           End Sub
        t.Start()
        ' Invoke runs the program's Main on this thread. Any exception it raises arrives wrapped,
        ' and Main unwraps it when printing.
        GetType(DX_MSMS_Match_ESI.Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Check(seen = "filled", "start: " & seen)
    End Sub

    ''' <summary>
    ''' Windows Forms dialogs need a single-threaded apartment on the thread that runs them.
    ''' </summary>
    <STAThread>
    Sub Main()
        Directory.CreateDirectory(dir)
        ' This Timer stays running through every test, so any dialog or message box that any test
        ' opens gets answered.
        Dim answerer As New Timer With {.Interval = 100}
        AddHandler answerer.Tick, AddressOf Answer
        answerer.Start()
        Dim tests As New List(Of Action) From {
            AddressOf LoadAndUpdateProteins, AddressOf LoadMgfWritesSortedPrecursors, AddressOf CancelledDialogChangesNothing,
            AddressOf ChooseCrosslinker, AddressOf RunListsPairAndDeadEnd, AddressOf WriteToFile, AddressOf SettingsChangeWhatRunFinds,
            AddressOf SpectrumView, AddressOf ZoomAndPan, AddressOf Start}
        For Each test In tests
            Try
                answers.Clear()
                test()
                passed += 1
                Console.WriteLine("ok    " & test.Method.Name)
            Catch ex As Exception
                failed += 1
                ' The inner exception is printed when there is one, so failures inside reflected
                ' calls show their real cause.
                Console.WriteLine("FAIL  " & test.Method.Name & ": " & If(ex.InnerException, ex).ToString())
            Finally
                ' Every window is closed after each test, so Answer and SpectrumWindow never meet
                ' a window left over from an earlier test.
                For Each w As Form In Application.OpenForms.Cast(Of Form)().ToList() : w.Close() : Next
            End Try
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        ' A nonzero exit code tells a calling script that at least one test failed.
        Environment.Exit(If(failed = 0, 0, 1))
    End Sub
End Module
