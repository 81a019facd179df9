' Clicking Button6 opens a new window showing MS/MS evidence for the peptide pair described by the
' line selected in ListBox1. The line is parsed into a ppm text, two indexes into pr and two
' start-end spans held in shared fields (k, j, i for the first peptide; r, q, p for the second).
' Find_MSMS_L is then called and, only if it returns True, Fragments_Match_L, after which the MGF
' block at ps(pl(pn)) is listed on the right, plus the one at ps(pl(pnh)) when MSMS_H_Found is
' set. A text box lists, for each charge up to pc(pn), the precursor value, both peptides and
' their b and y values with and without the partner. Any value within frmt of a peak in frm is
' turned red and a label is stored in frmms for that peak. Last, the light peaks are drawn as a
' stick plot with matched ones red and labelled, and heavy peaks in black on the same x scale.
Imports System.Text.RegularExpressions
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Sub drawR(ByVal sender As Object, ByVal e1 As System.EventArgs) Handles Button6.Click

        Dim b1, b1cl, b2, b2cl As Double
        Dim y1, y1cl, y2, y2cl As Double
        Dim mymaxfrih As String
        Dim ppms As String
        Dim maxfrmh As Double
        Dim hFound As Boolean
        Dim m, l, m1, m2 As Integer
        Dim x1, x2, y3, y4 As Integer
        Dim mystr, mystr1, mystr2, mysp, y1sp, y2sp As String
        Dim myb1, myb1cl, myy1, myy1cl, myb2, myb2cl, myy2, myy2cl As String

        ' ms is stored in myForms.SpectrumForm first, so that shared reference always points at
        ' the newest spectrum window.
        Dim ms As New Form
        myForms.SpectrumForm = ms
        Dim li1 As New ListBox
        Dim li2 As New ListBox
        ' Both offsets are 20, so the axes meet at (20, 420) and the list boxes start 20 px from
        ' the top.
        ltx = 20 'L to R increase
        lty = 20 'U to D increase
        line = ListBox1.SelectedItem
        ' Runs of spaces are collapsed to one space so Split yields one element per column; e.g.
        ' "3   1.2" becomes "3 1.2".
        Do While InStr(1, line, "  ") > 0
            line = Replace(line, "  ", " ")
        Loop
        Dim vals() As String = Split(line, " ")
        ' Val reads the leading number of the first column and gives 0 if there is none.
        ii = Val(vals(0))

        'find MS/MS spectrum
        If UBound(vals) > 13 Then
            ' Reached only when the line has at least 15 columns: column 6 is the ppm text,
            ' columns 9 and 12 index pr, and columns 10 and 13 hold start-end spans.
            hFound = True
            ppms = vals(6)
            k = Val(vals(9))
            Dim bc() As String = Split(vals(10), "-")
            j = Val(bc(0))
            ' The span becomes a start and a length, e.g. "12-20" gives j = 12 and i = 9; p below
            ' follows the same rule.
            i = Val(bc(1)) - j + 1

            r = Val(vals(12))
            Dim bd() As String = Split(vals(13), "-")
            q = Val(bd(0))
            p = Val(bd(1)) - q + 1
        Else
            ' Shorter lines leave k, j, i, r, q, p as they were; everything listed later is then
            ' replaced by a not-found message.
            hFound = False
        End If
        If Find_MSMS_L() = True Then

            Fragments_Match_L()

            ms.Text = "MS/MS spectrum view"
            ms.Width = 1120
            ms.Height = 800
            ms.Show()

            ms.Controls.Add(li1)
            li1.Location = New Point(770, lty)
            li1.Width = 150
            li1.Height = 740
            li1.Font = New Font("Courier New", 8.25)
            li1.HorizontalScrollbar = True

            ' File number 4 is read from ps(pl(pn)) up to and including the first line starting
            ' with E, or to end of file, and is closed before the heavy block reuses the same
            ' number.
            FileOpen(4, MGF_filename, OpenMode.Input)
            Seek(4, ps(pl(pn)))
            Do While Not EOF(4)
                line = LineInput(4)
                li1.Items.Add(line)
                If Mid(line, 1, 1) = "E" Then Exit Do
            Loop
            FileClose(4)

            If MSMS_H_Found = True Then
                ms.Controls.Add(li2)
                li2.Location = New Point(940, lty)
                li2.Width = 150
                li2.Height = 740
                li2.Font = New Font("Courier New", 8.25)
                li2.HorizontalScrollbar = True

                FileOpen(4, MGF_filename, OpenMode.Input)
                ' Same reading loop, starting at ps(pl(pnh)) instead.
                Seek(4, ps(pl(pnh)))
                Do While Not EOF(4)
                    line = LineInput(4)
                    li2.Items.Add(line)
                    If Mid(line, 1, 1) = "E" Then Exit Do
                Loop
                FileClose(4)
            End If

            'List peptides supported by MS/MS spectrum 
            Dim rx As New RichTextBox
            ms.Controls.Add(rx)
            rx.Location = New Point(ltx, 450)
            rx.Width = 730
            rx.Height = 300
            rx.Font = New Font("Courier New", 8.25)
            rx.Multiline = True
            rx.ReadOnly = True

            ' m is the longer peptide's length, so the row loop below reaches every cut position
            ' of both; l is the width fragment values are left-padded to.
            m = Math.Max(i, p)
            l = 9
            rx.Clear()
            ' One block per charge from 1 to pc(pn); every value below is a mass plus H*(i4 - 1)
            ' extra, divided by i4.
            For i4 = 1 To pc(pn)
                ' Precursor value: both peptide masses, CLM(CL), two H2O and two H, plus H*(i4 -
                ' 1), all divided by i4.
                rx.AppendText(Format((pr(k).prpm(i, j) + pr(r).prpm(p, q) + CLM(CL) + H2O + H2O + H + H + (H * (i4 - 1))) / i4, "######.00000") & "  +" & Format(i4, "#") & "  " & ppms & " ppm " & Environment.NewLine)

                ' Residues j to j+i-1 of prseq, with the flanking residues j-1 and j+i in
                ' parentheses, then the pr index and the span.
                mystr = "" : For m4 As Integer = 1 To i : mystr = mystr & pr(k).prseq(j - 1 + m4) : Next
                mystr = "(" & pr(k).prseq(j - 1) & ")" & mystr & "(" & pr(k).prseq(j + i) & ")  " & Format(k, "###") & "  " & Format(j, "###") & "-" & Format(j + i - 1, "###")

                ' When CLcl1(CL) is positive, the peptide's value with CLcl1 and with CLcl2 is
                ' appended at the end of the line.
                If CLcl1(CL) > 0 Then
                    m1clcl1 = (pr(k).prpm(i, j) + CLcl1(CL) + H2O + H + (H * (i4 - 1))) / i4
                    m1clcl2 = (pr(k).prpm(i, j) + CLcl2(CL) + H2O + H + (H * (i4 - 1))) / i4
                    mystr = mystr & "  " & Format(m1clcl1, "######.00") & "  " & Format(m1clcl2, "######.00")
                End If
                rx.AppendText(mystr & Environment.NewLine)
                ' m2 marks the end of the text just appended, so the highlights below count
                ' backwards from it into the two trailing values.
                m2 = rx.TextLength

                If CLcl1(CL) > 0 Then
                    For i2 = 1 To nfr
                        If Abs(m1clcl1 - frm(i2)) < frmt(i2) Then
                            ' These backward offsets depend on the trailing values' fixed width
                            ' and the line break length, so changing either format moves the red
                            ' span.
                            rx.Select(m2 - 17, 8)
                            rx.SelectionColor = Color.Red
                            ' The label reads e.g. 1clcl1+2 (peptide 1, value 1, charge 2); a
                            ' later match on the same peak overwrites it, and these labels are
                            ' drawn above red peaks.
                            frmms(i2) = "1clcl1+" & Trim(Str(i4))
                            If DXcl1H() Then
                                rx.Select(m2 - 10, 1)
                                ' Setting SelectedText on a one-character selection replaces that
                                ' character, so the text length stays the same and the next offset
                                ' from m2 still lines up.
                                rx.SelectedText = "d"
                            End If
                        End If
                        If Abs(m1clcl2 - frm(i2)) < frmt(i2) Then
                            rx.Select(m2 - 9, 8)
                            rx.SelectionColor = Color.Red
                            frmms(i2) = "1clcl2+" & Trim(Str(i4))
                            If DXcl2H() Then
                                rx.Select(m2 - 2, 1)
                                rx.SelectedText = "d"
                            End If
                        End If
                    Next
                End If

                ' Same header, trailing values and highlighting for the second peptide, using r,
                ' q, p and labels starting with 2.
                mystr = "" : For m4 As Integer = 1 To p : mystr = mystr & pr(r).prseq(q - 1 + m4) : Next
                mystr = "(" & pr(r).prseq(q - 1) & ")" & mystr & "(" & pr(r).prseq(q + p) & ")  " & Format(r, "###") & "  " & Format(q, "###") & "-" & Format(q + p - 1, "###")

                If CLcl1(CL) > 0 Then
                    m2clcl1 = (pr(r).prpm(p, q) + CLcl1(CL) + H2O + H + (H * (i4 - 1))) / i4
                    m2clcl2 = (pr(r).prpm(p, q) + CLcl2(CL) + H2O + H + (H * (i4 - 1))) / i4
                    mystr = mystr & "  " & Format(m2clcl1, "######.00") & "  " & Format(m2clcl2, "######.00")
                End If
                rx.AppendText(mystr & Environment.NewLine)
                ' The header ends with a line break, so m2 now is the start of the first fragment
                ' row.
                m2 = rx.TextLength

                If CLcl1(CL) > 0 Then
                    For i2 = 1 To nfr
                        If Abs(m2clcl1 - frm(i2)) < frmt(i2) Then
                            rx.Select(m2 - 17, 8)
                            rx.SelectionColor = Color.Red
                            frmms(i2) = "2clcl1+" & Trim(Str(i4))
                            If DXcl1H() Then
                                rx.Select(m2 - 10, 1)
                                rx.SelectedText = "d"
                            End If
                        End If
                        If Abs(m2clcl2 - frm(i2)) < frmt(i2) Then
                            rx.Select(m2 - 9, 8)
                            rx.SelectionColor = Color.Red
                            frmms(i2) = "2clcl2+" & Trim(Str(i4))
                            If DXcl2H() Then
                                rx.Select(m2 - 2, 1)
                                rx.SelectedText = "d"
                            End If
                        End If
                    Next
                End If

                'Start to compare fragments
                For m1 = 1 To m - 1
                    ' Row m1 shows fragments cut after residue m1; a peptide shorter than m shows
                    ' blanks once m1 reaches its length.
                    If m1 < i Then
                        ' prpm(n, start) is used as the mass of n residues from start, so b is the
                        ' first m1 residues and y is the whole peptide minus that prefix plus H2O.
                        b1 = (pr(k).prpm(m1, j) + H + (H * (i4 - 1))) / i4
                        ' The cl variants also add CLM(CL), the whole partner peptide, its H2O and
                        ' one more H.
                        b1cl = (pr(k).prpm(m1, j) + H + CLM(CL) + pr(r).prpm(p, q) + H2O + H + (H * (i4 - 1))) / i4
                        y1 = (pr(k).prpm(i, j) - pr(k).prpm(m1, j) + H + H2O + (H * (i4 - 1))) / i4
                        y1cl = (pr(k).prpm(i, j) - pr(k).prpm(m1, j) + H + H2O + CLM(CL) + pr(r).prpm(p, q) + H + H2O + (H * (i4 - 1))) / i4

                        mysp = Format(m1, "###") : mysp = mysp & Space(3 - Len(mysp))
                        y1sp = Format(i - m1, "###") : y1sp = y1sp & Space(3 - Len(y1sp))
                        myb1 = Format(b1, "######.00") : myb1 = Space(l - Len(myb1)) & myb1
                        myb1cl = Format(b1cl, "######.00") : myb1cl = Space(l - Len(myb1cl)) & myb1cl
                        myy1 = Format(y1, "######.00") : myy1 = Space(l - Len(myy1)) & myy1
                        myy1cl = Format(y1cl, "######.00") : myy1cl = Space(l - Len(myy1cl)) & myy1cl
                        ' Row layout: b, a 3-character index, the residue, two 9-character values,
                        ' then two spaces, y, index, residue and two more values, 48 characters in
                        ' all; e.g. the plain b value fills columns 5 to 13.
                        mystr1 = "b" & mysp & pr(k).prseq(j - 1 + m1) & myb1 & myb1cl & "  y" & y1sp & pr(k).prseq(j + m1) & myy1 & myy1cl
                    Else
                        ' 48 blanks keep peptide 2's columns at the same offsets when peptide 1
                        ' has no fragment here.
                        mystr1 = Space(48)
                    End If
                    If m1 < p Then
                        b2 = (pr(r).prpm(m1, q) + H + (H * (i4 - 1))) / i4
                        b2cl = (pr(r).prpm(m1, q) + H + CLM(CL) + pr(k).prpm(i, j) + H2O + H + (H * (i4 - 1))) / i4
                        y2 = (pr(r).prpm(p, q) - pr(r).prpm(m1, q) + H + H2O + (H * (i4 - 1))) / i4
                        y2cl = (pr(r).prpm(p, q) - pr(r).prpm(m1, q) + H + H2O + CLM(CL) + pr(k).prpm(i, j) + H + H2O + (H * (i4 - 1))) / i4

                        mysp = Format(m1, "###") : mysp = mysp & Space(3 - Len(mysp))
                        y2sp = Format(p - m1, "###") : y2sp = y2sp & Space(3 - Len(y2sp))
                        myb2 = Format(b2, "######.00") : myb2 = Space(l - Len(myb2)) & myb2
                        myb2cl = Format(b2cl, "######.00") : myb2cl = Space(l - Len(myb2cl)) & myb2cl
                        myy2 = Format(y2, "######.00") : myy2 = Space(l - Len(myy2)) & myy2
                        myy2cl = Format(y2cl, "######.00") : myy2cl = Space(l - Len(myy2cl)) & myy2cl
                        ' Peptide 2's part starts at column 48 behind four spaces, so its b value
                        ' sits at 57 to 65 and its y values begin at 82 and 91.
                        mystr2 = "    b" & mysp & pr(r).prseq(q - 1 + m1) & myb2 & myb2cl & "  y" & y2sp & pr(r).prseq(q + m1) & myy2 & myy2cl
                    Else
                        mystr2 = Space(64)
                    End If
                    mystr = mystr1 & mystr2
                    rx.AppendText(mystr & Environment.NewLine)

                    If m1 < i Then
                        For i2 = 1 To nfr
                            ' A value matches when it lies within that peak's own tolerance
                            ' frmt(i2); every peak from 1 to nfr is tested, so one value can mark
                            ' several peaks.
                            If Abs(b1 - frm(i2)) < frmt(i2) Then
                                ' m2 still points at this row's start, so these offsets pick out
                                ' the value columns laid out above.
                                rx.Select(m2 + 5, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "1b" & Trim(Str(m1)) & "+" & Trim(Str(i4))
                            End If
                            If Abs(b1cl - frm(i2)) < frmt(i2) Then
                                rx.Select(m2 + 15, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "1bcl" & Trim(Str(m1)) & "+" & Trim(Str(i4))
                                ' When DXH returns True, a D replaces one padding character after
                                ' the cl value.
                                If DXH() Then
                                    rx.Select(m2 + 23, 1)
                                    rx.SelectedText = "D"
                                End If
                            End If
                            If Abs(y1 - frm(i2)) < frmt(i2) Then
                                rx.Select(m2 + 30, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "1y" & Trim(Str(i - m1)) & "+" & Trim(Str(i4))
                            End If
                            If Abs(y1cl - frm(i2)) < frmt(i2) Then
                                rx.Select(m2 + 40, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "1ycl" & Trim(Str(i - m1)) & "+" & Trim(Str(i4))
                                If DXH() Then
                                    rx.Select(m2 + 48, 1)
                                    rx.SelectedText = "D"
                                End If
                            End If
                        Next
                    End If

                    If m1 < p Then
                        For i2 = 1 To nfr
                            If Abs(b2 - frm(i2)) < frmt(i2) Then
                                rx.Select(m2 + 57, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "2b" & Trim(Str(m1)) & "+" & Trim(Str(i4))
                            End If
                            If Abs(b2cl - frm(i2)) < frmt(i2) Then
                                rx.Select(m2 + 66, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "2bcl" & Trim(Str(m1)) & "+" & Trim(Str(i4))
                                If DXH() Then
                                    rx.Select(m2 + 75, 1)
                                    rx.SelectedText = "D"
                                End If
                            End If
                            If Abs(y2 - frm(i2)) < frmt(i2) Then
                                rx.Select(m2 + 82, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "2y" & Trim(Str(p - m1)) & "+" & Trim(Str(i4))
                            End If
                            If Abs(y2cl - frm(i2)) < frmt(i2) Then
                                rx.Select(m2 + 91, 9)
                                rx.SelectionColor = Color.Red
                                frmms(i2) = "2ycl" & Trim(Str(p - m1)) & "+" & Trim(Str(i4))
                                If DXH() Then
                                    rx.Select(m2 + 100, 1)
                                    ' Column 100 is the row's line break, so the D is put in
                                    ' together with a new line break.
                                    rx.SelectedText = "D" & Environment.NewLine
                                End If
                            End If
                        Next
                    End If
                    ' The next row starts at the new end of text.
                    m2 = rx.TextLength
                Next
                rx.AppendText("" & Environment.NewLine)
            Next
            ' A selected line without the peptide columns shows only this message, whatever was
            ' listed above.
            If hFound = False Then
                rx.Clear()
                rx.AppendText("Match is not found" & Environment.NewLine)
            End If

            'draw peaks
            AddHandler ms.MouseDown, AddressOf form2_MouseDown
            AddHandler ms.MouseUp, AddressOf form2_MouseUp
            Dim wi As New Font("Courier New", 8.25)
            ' The plot is drawn once onto the shown form through CreateGraphics; no Paint handler
            ' here draws it again. Axes run 730 px across from (20, 420) and 400 px up to (20,
            ' 20).
            Dim g As Graphics = ms.CreateGraphics()
            g.DrawLine(Pens.Black, ltx, 400 + lty, 730 + ltx, 400 + lty)
            g.DrawLine(Pens.Black, ltx, lty, ltx, 400 + lty)
            ' Str and cutting at the decimal point give the whole-number part of the largest
            ' intensity; mymaxfrih is only set when a heavy spectrum was found, otherwise it is
            ' Nothing and adds nothing.
            Dim mymaxfri As String = Str(maxfri)
            pp = InStr(mymaxfri, ".") : If pp > 0 Then mymaxfri = Mid(mymaxfri, 1, pp - 1)
            If MSMS_H_Found = True Then
                mymaxfrih = Str(maxfrih)
                pp = InStr(mymaxfrih, ".") : If pp > 0 Then mymaxfrih = Mid(mymaxfrih, 1, pp - 1)
            End If
            g.DrawString(mymaxfri & " " & mymaxfrih, wi, Brushes.Black, ltx, lty)

            'light
            maxfrm = 0
            ' maxfrm, the largest light peak value, sets the full width of the x axis.
            For i1 = 1 To nfr
                If frm(i1) > maxfrm Then maxfrm = frm(i1)
            Next
            For i1 = 1 To nfr
                ' x grows linearly, e.g. frm = 500 with maxfrm = 1000 gives 20 + 365 = 385; height
                ' is fri over maxfri times 400, so the strongest peak reaches y = 20.
                x1 = ltx + Round(frm(i1) * 730 / maxfrm)
                x2 = x1
                y3 = lty + 400
                y4 = lty + 400 - fri(i1) * 400 / maxfri
                If frmm(i1) = True Then
                    g.DrawLine(Pens.Red, x1, y3, x2, y4)
                    ' Only matched peaks taller than 40 px, a tenth of the axis, get text: the
                    ' value cut to two decimals 12 px above the tip and the frmms label 22 px
                    ' above.
                    If y4 < 380 Then
                        mymaxfri = Trim(Str(frm(i1)))
                        pp = InStr(mymaxfri, ".") : If pp > 0 Then mymaxfri = Mid(mymaxfri, 1, pp + 2)
                        g.DrawString(mymaxfri, wi, Brushes.Red, x2, y4 - 12)
                        mymaxfri = frmms(i1)
                        g.DrawString(mymaxfri, wi, Brushes.Red, x2, y4 - 22)
                    End If
                Else
                    g.DrawLine(Pens.Black, x1, y3, x2, y4)
                End If
            Next
            'heavy
            If MSMS_H_Found = True Then
                maxfrmh = 0
                For i1 = 1 To nfrh
                    If frmh(i1) > maxfrmh Then maxfrmh = frmh(i1)
                Next
                For i1 = 1 To nfrh
                    ' Heavy peaks are placed with the light maxfrm, so both spectra share one x
                    ' axis, while height uses their own maxfrih.
                    x1 = ltx + Round(frmh(i1) * 730 / maxfrm)
                    x2 = x1
                    y3 = lty + 400
                    y4 = lty + 400 - frih(i1) * 400 / maxfrih
                    g.DrawLine(Pens.Black, x1, y3, x2, y4)
                Next
            End If
            ' The x axis is labelled 0 at the origin and the whole-number part of maxfrm at its
            ' right end.
            mminst = 0 : mmaxst = maxfrm : mr = mmaxst - mminst
            mymaxfri = Str(mminst) : pp = InStr(mymaxfri, ".") : If pp > 0 Then mymaxfri = Mid(mymaxfri, 1, pp - 1)
            g.DrawString(mymaxfri, wi, Brushes.Black, ltx - 10, 400 + lty)
            mymaxfri = Str(mmaxst) : pp = InStr(mymaxfri, ".") : If pp > 0 Then mymaxfri = Mid(mymaxfri, 1, pp - 1)
            g.DrawString(mymaxfri, wi, Brushes.Black, 710 + ltx, 400 + lty)
            ' Only the Graphics and the font are disposed here; the list boxes and text box stay
            ' with the form.
            g.Dispose() : wi.Dispose()

        Else
            MsgBox("MSMS spectrum is not found.")
        End If

    End Sub

End Class
