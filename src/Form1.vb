Partial Public Class Form1
    Inherits Form

    Dim mdx() As Double
    Dim mdxh() As Double
    Dim rtdx() As Double
    Dim sl() As String
    Dim lp() As String
    Dim frm() As Double
    Dim fri() As Double
    Dim frmt() As Double
    Dim frmh() As Double
    Dim frih() As Double
    Dim frmth() As Double
    Dim nfr As Integer
    Dim nfrh As Integer
    Dim np As Integer
    Dim nl As Integer
    Dim nlh As Integer
    Dim pn As Integer
    Dim pnh As Integer
    Dim i As Integer
    Dim ii As Integer
    Dim i1 As Integer
    Dim i2 As Integer
    Dim i3 As Integer
    Dim i4 As Integer
    Dim s As String
    Dim rtt As Double
    Dim frt As Double
    Dim pt As Double
    Dim maxfri As Double
    Dim tfri As Double
    Dim maxfrih As Double
    Dim tfrih As Double
    Dim MSMS_L_Found As Boolean
    Dim MSMS_H_Found As Boolean
    Dim d As Double
    Dim dcl1 As Double
    Dim dcl2 As Double
    Dim MGF_filename As String
    Dim MGF_precursors_filename As String
    Dim line As String
    Dim pm() As Double 'precursor mass
    Dim pi() As Double 'precursor intensity
    Dim p1() As Double 'monoisotopic precursor, from precursor M and charge state
    Dim pc() As Integer 'charge
    Dim rt() As Integer 'retention time
    Dim sc() As Integer 'scan number in the LC-MS file
    Dim ps() As Integer 'start of the precursor record in the MGF file
    Dim pl() As Integer 'start of the precursor in the list
    Private Sub MGF_File_processing(sender As Object, e As EventArgs) Handles Button5.Click
        Dim iMin As Integer
        Dim sTemp As String
        Dim pMin As Double
        Dim ofd As New OpenFileDialog()

        ofd.InitialDirectory = CurDir()
        ofd.Multiselect = False
        ofd.Filter = "mgf files (*.mgf)|*.mgf|All files (*.*)|*.*"
        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub
        MGF_filename = ofd.FileName
        FileOpen(1, MGF_filename, OpenMode.Input)
        MGF_precursors_filename = Mid(MGF_filename, 1, Len(MGF_filename) - 4) & "_precursors.txt"
        FileOpen(2, MGF_precursors_filename, OpenMode.Output)
        Try
            np = 0
            nl = 0
            Do While Not EOF(1)
                line = LineInput(1)
                nl += 1
                If line = "BEGIN IONS" Then
                    np += 1
                    s = ""
                    ReDim Preserve pm(np)
                    ReDim Preserve pi(np)
                    ReDim Preserve pc(np)
                    ReDim Preserve rt(np)
                    ReDim Preserve sc(np)
                    ReDim Preserve ps(np)
                    ReDim Preserve p1(np)
                    ReDim Preserve lp(np)
                    ReDim Preserve pl(np)
                    ' Stores the position just after the BEGIN IONS line. The spectrum readers seek
                    ' back here and skip the same five header lines read below, so the header layout
                    ' must stay fixed.
                    ps(np) = Seek(1)
                    LineInput(1)
                    nl += 1
                    line = LineInput(1)
                    nl += 1
                    sl = Split(line, " ")
                    pm(np) = Val(Mid(sl(0), 9))
                    pi(np) = Val(sl(1))
                    line = LineInput(1)
                    nl += 1
                    ' Only one character is read, so a charge of 10 or more keeps just its first
                    ' digit.
                    pc(np) = Val(Mid(line, 8, 1))
                    line = LineInput(1)
                    nl += 1
                    ' rt is Integer, so the seconds value is rounded on assignment.
                    rt(np) = Val(Mid(line, 13))
                    line = LineInput(1)
                    nl += 1
                    sc(np) = Val(Mid(line, 7))
                    ' Converts m/z to a singly protonated mass. For example, m/z 500.5 at charge 2
                    ' gives 1001 - H. Charge 1 leaves the value unchanged.
                    p1(np) = pm(np) * pc(np) - H * (pc(np) - 1)
                    pl(np) = np
                    ' The field order here is relied on by the re-parse loop below, which reads fields
                    ' by index.
                    s = s & Str(p1(np)) & vbTab 'lists the pseudo monoisotopic molecular mass, intensity, retention time, precursor number, ..
                    s = s & Str(pi(np)) & vbTab
                    s = s & Format(rt(np) / 60, "###.000") & vbTab
                    s = s & Str(np) & vbTab
                    s = s & Str(pm(np)) & vbTab
                    s = s & Str(pc(np)) & vbTab
                    s = s & Str(rt(np)) & vbTab
                    s = s & Str(sc(np))  'including the monoisotopic molecular mass in order to be able to sort it, same for the precursor intensity
                    lp(np) = s
                End If
            Loop
            ' This is a selection sort on p1 that swaps only p1 and lp. The other arrays stay in file
            ' order until they are rebuilt from lp below.
            For i = 1 To np 'simple and straightforward sort in order to have the list of precursors readable
                pMin = p1(i)
                iMin = i
                For i1 = i + 1 To np
                    If p1(i1) < pMin Then
                        pMin = p1(i1)
                        iMin = i1
                    End If
                Next i1
                p1(iMin) = p1(i)
                p1(i) = pMin
                sTemp = lp(iMin)
                lp(iMin) = lp(i)
                lp(i) = sTemp
            Next i
            For i = 1 To np
                PrintLine(2, lp(i))
            Next i
            ' After this loop, index i is the sorted position. pl(i) keeps the original record number,
            ' so ps, which is never reordered, must always be indexed through pl.
            For i = 1 To np
                sl = Split(lp(i), vbTab)
                p1(i) = Val(sl(0))
                pi(i) = Val(sl(1))
                pl(i) = Val(sl(3))
                pm(i) = Val(sl(4))
                pc(i) = Val(sl(5))
                rt(i) = Val(sl(6))
                sc(i) = Val(sl(7))
            Next i
        Finally
            FileClose(1)
            FileClose(2)
        End Try
    End Sub
    Private Sub Load_sequences(sender As Object, e As EventArgs) Handles Button3.Click
        Dim ofd As New OpenFileDialog()

        ofd.InitialDirectory = CurDir()
        ofd.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub
        TextBox9.Lines = IO.File.ReadAllLines(ofd.FileName)
    End Sub
    ' Each line of the DX mass list holds the light mass, the heavy mass and the retention time in
    ' s, tab-separated, in ascending light mass. Further columns stay in ldx.
    Private Sub Load_DX_list(sender As Object, e As EventArgs) Handles Button4.Click
        Dim ofd As New OpenFileDialog()

        ofd.InitialDirectory = CurDir()
        ofd.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        If ofd.ShowDialog() <> DialogResult.OK Then Exit Sub
        DX_filename = ofd.FileName
        FileOpen(3, DX_filename, OpenMode.Input)
        ndx = 0
        Do While Not EOF(3)
            line = LineInput(3)
            ndx += 1
            ReDim Preserve mdx(ndx)
            ReDim Preserve mdxh(ndx)
            ReDim Preserve rtdx(ndx)
            ReDim Preserve ldx(ndx)
            sl = Split(line, vbTab)
            mdx(ndx) = Val(sl(0))
            mdxh(ndx) = Val(sl(1))
            rtdx(ndx) = Val(sl(2))
            ldx(ndx) = line
        Loop
        FileClose(3)
    End Sub
    Private Function Find_MSMS_L() As Boolean
        Find_MSMS_L = False
        MSMS_L_Found = False
        pn = 0
        'This function searches for the best precursor in the LC-MS file that matches the M+xH, DX+xH, M+DXcl+xH, there is to MUCH code for the search of the exact sequence of the MSMS file in the MGF file.
        'Without any modification it would not be possible to find the correct precursors, the modifications to the search algorithm are very ad hoc and specific,
        'optimized "by try and error" using the working files. An objective criteria is that no false positives are detected.
        'If a match is found it stores the number of the precursor like it appears in the MGF file in pn. Note that we now have pointers to the MGF file
        Dim maxpi As Double
        Dim dmdx As Double
        ' The tolerance is in ppm. For example, mass 1000 with pt = 5 gives 0.005.
        dmdx = mdx(ii) * pt / 1000000
        maxpi = 0
        For i2 = 1 To np
            If Math.Abs(mdx(ii) - p1(i2)) < dmdx Then
                If Math.Abs(rtdx(ii) - rt(i2)) < rtt Then
                    ' maxpi starts at 0, so a precursor with zero intensity is never chosen. On
                    ' equal intensity the first match in mass order is kept.
                    If pi(i2) > maxpi Then
                        maxpi = pi(i2)
                        pn = i2
                        Find_MSMS_L = True
                        MSMS_L_Found = True
                    End If
                End If
            End If
        Next i2
        If MSMS_L_Found Then ' Reads the MSMS file for getting the spectrum data
            FileOpen(4, MGF_filename, OpenMode.Input)
            Try
                ' pn is a sorted index and is mapped back to its file offset through pl.
                Seek(4, ps(pl(pn)))
                For i2 = 1 To 5
                    LineInput(4)
                Next i2
                ' nl is reused here as the fragment counter, which overwrites the line count from
                ' parsing.
                nl = 0
                ReDim frm(nl)
                ReDim fri(nl)
                ReDim frmt(nl)
                Do While Not EOF(4)
                    line = LineInput(4)
                    nl += 1
                    ' Any line starting with E ends the peak list. The decrement keeps nl equal to the
                    ' number of fragments read, and index 0 is unused.
                    If Mid(line, 1, 1) = "E" Then
                        nl -= 1
                        Exit Do
                    End If
                    ReDim Preserve frm(nl)
                    ReDim Preserve fri(nl)
                    ReDim Preserve frmt(nl)
                    sl = Split(line, " ")
                    frm(nl) = Val(sl(0))
                    fri(nl) = Val(sl(1))
                    ' Each fragment gets its own ppm window. For example, m/z 200 with frt = 10 gives
                    ' 0.002.
                    frmt(nl) = frm(nl) * frt / 1000000
                Loop
                nfr = nl
            Finally
                FileClose(4)
            End Try
            maxfri = 0
            tfri = 0
            For i1 = 1 To nfr 'finds the maximumintensity and the cumulative intensity of the  fragments
                If fri(i1) > maxfri Then
                    maxfri = fri(i1)
                End If
                tfri += fri(i1)
            Next i1
        End If
    End Function
    Private Function Find_MSMS_H() As Boolean
        Find_MSMS_H = False
        MSMS_H_Found = False
        pnh = 0
        'This function searches for the best precursor in the LC-MS file that matches the M+xH, DX+xH, M+DXcl+xH, there is to MUCH code for the search of the exact sequence of the MSMS file in the MGF file.
        'Without any modification it would not be possible to find the correct precursors, the modifications to the search algorithm are very ad hoc and specific,
        'optimized "by try and error" using the working files. An objective criteria is that no false positives are detected.
        'If a match is found it stores the number of the precursor like it appears in the MGF file in pnh. Note that we now have pointers to the MGF file
        Dim maxpi As Double
        Dim dmdx As Double
        dmdx = mdxh(ii) * pt / 1000000
        maxpi = 0
        ' i3 counts matches inside both windows, so that the first match is always taken.
        i3 = 0
        For i2 = 1 To np
            If Math.Abs(mdxh(ii) - p1(i2)) < dmdx Then 'These conditions IMPORTANT. Trying to find the best match first to the same charge state than the full length precursor.
                If Math.Abs(rtdx(ii) - rt(i2)) < rtt Then
                    i3 += 1
                    If i3 = 1 Then
                        maxpi = pi(i2)
                        pnh = i2
                    End If 'The first match to a precursor.
                    If i3 > 1 Then
                        ' This step depends on pn, which Find_MSMS_L sets, so that function must
                        ' run first for the same ii. While the kept match has a different charge
                        ' from pn, every later match replaces it, whatever its intensity.
                        If pc(pn) <> pc(pnh) Then 'If no match to a precursor of same charge compared to the full lengt precursor has been kept yet.
                            maxpi = pi(i2) 'Taking this match
                            pnh = i2
                        End If
                        ' Once the charges agree, a match replaces the kept one only if it has the
                        ' same charge and a strictly higher intensity.
                        If pc(pn) = pc(pnh) And pc(pn) = pc(i2) And pi(i2) > maxpi Then 'The match with more intensity if there are more than one match to a precursor of same charge compared to the full length precursor.
                            maxpi = pi(i2)
                            pnh = i2
                        End If
                    End If
                    Find_MSMS_H = True
                    MSMS_H_Found = True
                End If
            End If
        Next i2
        If MSMS_H_Found Then 'Reads the MSMS file for the matched precursor to get the spectrum data
            FileOpen(4, MGF_filename, OpenMode.Input)
            Try
                Seek(4, ps(pl(pnh)))
                For i2 = 1 To 5
                    LineInput(4)
                Next i2
                nlh = 0
                ReDim frmh(nlh)
                ReDim frih(nlh)
                ReDim frmth(nlh)
                Do While Not EOF(4)
                    line = LineInput(4)
                    nlh += 1
                    If Mid(line, 1, 1) = "E" Then
                        nlh -= 1
                        Exit Do
                    End If
                    ReDim Preserve frmh(nlh)
                    ReDim Preserve frih(nlh)
                    ReDim Preserve frmth(nlh)
                    sl = Split(line, " ")
                    frmh(nlh) = Val(sl(0))
                    frih(nlh) = Val(sl(1))
                    frmth(nlh) = frmh(nlh) * frt / 1000000
                Loop
                nfrh = nlh
            Finally
                FileClose(4)
            End Try
            maxfrih = 0
            tfrih = 0
            For i1 = 1 To nfrh 'finds the maximum fragment intensity and the cumulative fragment intensity
                If frih(i1) > maxfrih Then
                    maxfrih = frih(i1)
                End If
                tfrih += frih(i1)
            Next i1
        End If
    End Function
    Private Function DXH() As Boolean
        DXH = False
        'This function aims to find fragments that lost d neutral.
        If Not MSMS_H_Found Then Exit Function
        ' The caller must set i2, an index into frm, and i4. The loop overwrites the shared i1.
        ' The check looks for a fragment shifted by d / i4, within frmt(i2). For example, frm =
        ' 300, d = 6 and i4 = 2 look for 303. With i4 = 0 the shift is infinite and nothing
        ' matches.
        For i1 = 1 To nfrh
            If Math.Abs(frmh(i1) - frm(i2) - d / i4) < frmt(i2) Then
                Return True
            End If
        Next i1
    End Function
    Private Function DXcl1H() As Boolean
        DXcl1H = False
        'This function aims to find fragments that lost Cl-35 neutral.
        If Not MSMS_H_Found Then Exit Function
        ' This uses the same rule as DXH, with dcl1 as the shift.
        For i1 = 1 To nfrh
            If Math.Abs(frmh(i1) - frm(i2) - dcl1 / i4) < frmt(i2) Then
                Return True
            End If
        Next i1
    End Function
    Private Function DXcl2H() As Boolean
        DXcl2H = False
        'This function aims to find fragments that lost Cl-37 neutral.
        If Not MSMS_H_Found Then Exit Function
        ' This uses the same rule as DXH, with dcl2 as the shift.
        For i1 = 1 To nfrh
            If Math.Abs(frmh(i1) - frm(i2) - dcl2 / i4) < frmt(i2) Then
                Return True
            End If
        Next i1
    End Function
End Class
