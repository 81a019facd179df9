' Scores one candidate pair of linked peptide stretches against a fragment spectrum and reports
' it. Fragments_Match_L reads the pair from shared fields (proteins k and r, starts j and q,
' lengths i and p, linker index CL). It builds prefix and suffix fragment masses with and without
' the partner peptide attached, and tallies peak matches over each charge into counter fields.
' Output reads those same fields to add a line to ListBox1 and, when CheckBox4 is checked, to
' write a tab-separated line to file number 1, so its scoring columns only make sense after
' Fragments_Match_L has run for the same pair. CLS_Condition and DS_Condition test the residues in
' and around peptide k and return early on their "all" settings.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private npr As Integer
    Private nm As Integer
    Private ncls As Integer
    Private nds As Integer
    ''' <summary>
    ''' Match counters, reset by Fragments_Match_L and read by Output: fmc counts every hit of a
    ''' theoretical mass on a peak, fmclc counts hits by fragments carrying the partner peptide,
    ''' fmclhc counts those hits for which DXH() is true, and fmclclc and fmclclhc count the same
    ''' two things for the four CLcl masses.
    ''' </summary>
    Private fmc As Integer
    Private fmclc As Integer
    Private fmclhc As Integer
    Private fmclclc As Integer
    Private fmclclhc As Integer
    Private j As Integer
    Private k As Integer
    Private p As Integer
    Private q As Integer
    Private r As Integer
    ''' <summary>
    ''' clp1 and clp2 are offsets, counted from 1 within each peptide, of the first residue equal to
    ''' clsa(1), or 0 when there is none; clclmsum counts the set clclm flags.
    ''' </summary>
    Private clp1, clp2, clclmsum As Integer
    Private cls, ds As String
    Private mass As Double
    Private cmass As Double
    Private fic As Double
    ''' <summary>
    ''' Whole-peptide mass plus CLcl1(CL) or CLcl2(CL), already divided for the current charge.
    ''' </summary>
    Private m1clcl1, m1clcl2, m2clcl1, m2clcl2 As Double
    Private clsa() As Char
    Private dsa() As Char
    Private ldx(), frmms() As String
    ''' <summary>
    ''' One flag per peak, indexes 1 to nfr, set when the peak matches any theoretical mass; fmclhm
    ''' marks peaks hit by a partner-carrying fragment for which DXH() is true.
    ''' </summary>
    Private frmm() As Boolean
    Private fmclhm() As Boolean
    ''' <summary>
    ''' Indexes 1 to 4 record which of m1clcl1, m1clcl2, m2clcl1 and m2clcl2 matched any peak.
    ''' </summary>
    Private clclm() As Boolean
    Private H, H2O, H3O As Object
    Private CL As Integer
    ''' <summary>
    ''' Uncharged fragment masses, used at indexes 1 to length-1; the "cl" arrays include the linker
    ''' and the whole partner peptide.
    ''' </summary>
    Dim y1(), y2(), b1(), b2(), b1cl(), b2cl(), y1cl(), y2cl() As Double
    ''' <summary>
    ''' The same masses converted for the charge now being tested.
    ''' </summary>
    Dim y1c(), y2c(), b1c(), b2c(), b1clc(), b2clc(), y1clc(), y2clc() As Double
    Dim pr() As protein

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Needs i, p, j, q, k, r and CL to be set first, with i and p at least 1; a length of 1 gives
    ''' no fragments for that peptide.
    ''' </summary>
    Private Sub Fragments_Match_L()

        ReDim y1(i), b1(i), b1cl(i), y1cl(i)
        ReDim y2(p), b2(p), b2cl(p), y2cl(p)
        ReDim y1c(i), b1c(i), b1clc(i), y1clc(i)
        ReDim y2c(p), b2c(p), b2clc(p), y2clc(p)

        ' The code uses prpm(n, j) as the mass of n residues starting at j. With i=5 and i3=2,
        ' b1(2) is prpm(2,j)+H, and y1(2) is prpm(5,j)-prpm(3,j)+H3O, which is the last two
        ' residues.
        For i3 = 1 To i - 1
            b1(i3) = pr(k).prpm(i3, j) + H
            y1(i3) = pr(k).prpm(i, j) - pr(k).prpm(i - i3, j) + H3O
            ' Adds CLM(CL), the whole mass of peptide r, plus H and H2O to a fragment of peptide
            ' k.
            b1cl(i3) = pr(k).prpm(i3, j) + H + CLM(CL) + pr(r).prpm(p, q) + H + H2O
            y1cl(i3) = pr(k).prpm(i, j) - pr(k).prpm(i - i3, j) + H3O + CLM(CL) + pr(r).prpm(p, q) + H3O
        Next i3

        For i3 = 1 To p - 1
            b2(i3) = pr(r).prpm(i3, q) + H
            y2(i3) = pr(r).prpm(p, q) - pr(r).prpm(p - i3, q) + H3O
            b2cl(i3) = pr(r).prpm(i3, q) + H + CLM(CL) + pr(k).prpm(i, j) + H + H2O
            y2cl(i3) = pr(r).prpm(p, q) - pr(r).prpm(p - i3, q) + H3O + CLM(CL) + pr(k).prpm(i, j) + H3O
        Next i3

        Find_MSMS_H()
        ' Counters restart for each pair, so Output sees the totals for this pair only.
        fmc = 0 : fic = 0 : fmclc = 0 : fmclhc = 0
        fmclclc = 0 : fmclclhc = 0

        ' ReDim gives fresh arrays with every flag False.
        ReDim frmm(nfr)
        ReDim frmms(nfr)
        ReDim clclm(4)
        ReDim fmclhm(nfr)

        ' Each charge z from 1 to pc(pn) turns mass m into (m + H*(z-1))/z. For example, z=1
        ' leaves m unchanged, and z=2 gives (m+H)/2.
        For i4 = 1 To pc(pn)

            For i3 = 1 To i - 1
                b1c(i3) = (b1(i3) + H * (i4 - 1)) / i4
                y1c(i3) = (y1(i3) + H * (i4 - 1)) / i4
                b1clc(i3) = (b1cl(i3) + H * (i4 - 1)) / i4
                y1clc(i3) = (y1cl(i3) + H * (i4 - 1)) / i4
            Next i3

            For i3 = 1 To p - 1
                b2c(i3) = (b2(i3) + H * (i4 - 1)) / i4
                y2c(i3) = (y2(i3) + H * (i4 - 1)) / i4
                b2clc(i3) = (b2cl(i3) + H * (i4 - 1)) / i4
                y2clc(i3) = (y2cl(i3) + H * (i4 - 1)) / i4
            Next i3

            ' The four masses are only computed, and only checked below, when CLcl1(CL) is
            ' positive.
            If CLcl1(CL) > 0 Then
                m1clcl1 = (pr(k).prpm(i, j) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                m1clcl2 = (pr(k).prpm(i, j) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
                m2clcl1 = (pr(r).prpm(p, q) + CLcl1(CL) + H2O + H + H * (i4 - 1)) / i4
                m2clcl2 = (pr(r).prpm(p, q) + CLcl2(CL) + H2O + H + H * (i4 - 1)) / i4
            End If

            For i2 = 1 To nfr

                ' The tests are independent, so one peak can match several theoretical masses, and
                ' at several charges. Each match adds its intensity to fic again.
                If CLcl1(CL) > 0 Then
                    ' A match needs the distance to be strictly below this peak's own tolerance
                    ' frmt(i2).
                    If Math.Abs(m1clcl1 - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                        clclm(1) = True : fmclclc += 1
                        If DXcl1H() Then fmclclhc += 1
                    End If
                    If Math.Abs(m1clcl2 - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                        clclm(2) = True : fmclclc += 1
                        If DXcl2H() Then fmclclhc += 1
                    End If
                    If Math.Abs(m2clcl1 - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                        clclm(3) = True : fmclclc += 1
                        If DXcl1H() Then fmclclhc += 1
                    End If
                    If Math.Abs(m2clcl2 - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                        clclm(4) = True : fmclclc += 1
                        If DXcl2H() Then fmclclhc += 1
                    End If
                End If

                For i3 = 1 To i - 1
                    If Math.Abs(b1c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                    End If
                    If Math.Abs(y1c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                    End If
                    ' Partner-carrying hits also add to fmclc. DXH() then decides whether they
                    ' also count in fmclhc and set fmclhm.
                    If Math.Abs(b1clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                        fmclc += 1
                        If DXH() Then
                            fmclhc += 1 : fmclhm(i2) = True
                        End If
                    End If
                    If Math.Abs(y1clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                        fmclc += 1
                        If DXH() Then
                            fmclhc += 1 : fmclhm(i2) = True
                        End If
                    End If
                Next i3

                For i3 = 1 To p - 1
                    If Math.Abs(b2c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                    End If
                    If Math.Abs(y2c(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2) : frmm(i2) = True
                    End If
                    If Math.Abs(b2clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2)
                        frmm(i2) = True : fmclc += 1
                        If DXH() Then
                            fmclhc += 1 : fmclhm(i2) = True
                        End If
                    End If
                    If Math.Abs(y2clc(i3) - frm(i2)) < frmt(i2) Then
                        fmc += 1 : fic += fri(i2)
                        frmm(i2) = True : fmclc += 1
                        If DXH() Then
                            fmclhc += 1 : fmclhm(i2) = True
                        End If
                    End If
                Next i3
            Next i2
        Next i4
    End Sub

    Private Sub Output()

        Dim s, s1, s2 As String
        s = ""
        ' Blank-padded columns: ii, mass, and, when MSMS_L_Found, the charge and sc(pn).
        s = s & Format(ii, "#####") & "  " & Format(mass, "######.00000 ")
        If MSMS_L_Found Then
            s = s & " +" & Format(pc(pn), "#") & "  " & Format(sc(pn), "#####") & "  "
        End If
        ' Theoretical mass is both peptides + CLM(CL) + 2 H2O + 2 H. The ppm error is (peptide sum
        ' - cmass) / (cmass + the same additions) * 1e6. For example, a difference of 0.01 over a
        ' denominator of 1200 gives 8.3.
        s = s & Format(nm, "####") & "  " & Format(pr(k).prpm(i, j) + pr(r).prpm(p, q) + CLM(CL) + H2O + H2O + H + H, _
        "######.00000") & "  " & Format(((pr(k).prpm(i, j) + pr(r).prpm(p, q) - cmass) / _
        (cmass + CLM(CL) + H2O + H2O + H + H)) * 1000000, "#####.0") & " ppm "

        s1 = ""
        For j1 As Integer = 1 To i : s1 = s1 & pr(k).prseq(j - 1 + j1) : Next j1
        s = s & "(" & pr(k).prseq(j - 1) & ")" & s1 & "(" & pr(k).prseq(j + i) & ")" & "  " & Format(k, "###") & "  " & Format(j, "###") & "-" & Format(j + i - 1, "###") & "  "
        s2 = ""
        For q1 As Integer = 1 To p : s2 = s2 & pr(r).prseq(q - 1 + q1) : Next q1
        s = s & "(" & pr(r).prseq(q - 1) & ")" & s2 & "(" & pr(r).prseq(q + p) & ")" & "  " & Format(r, "###") & "  " & Format(q, "###") & "-" & Format(q + p - 1, "###")

        If MSMS_L_Found Then
            ' Percent of matches per charge over 2(i-1)+2(p-1). For example, i=5, p=4, charge 2
            ' and fmc=12 give 12/14*100/2, which prints as 43.
            s = s & "  " & Format(fmc / (2 * (i - 1) + 2 * (p - 1)) * 100 / pc(pn), "###") & "  "
            If fmclc > 0 Then s = s & Format(fmclhc / fmclc * 100, "###") & " "
            ' Share of total intensity tfri taken by matched peaks, so it can pass 100 when peaks
            ' match more than once.
            s = s & Format(fic / tfri * 100, "###") & " "
            If CLcl1(CL) > 0 Then
                For i1 = 1 To 4
                    ' Four-character pattern, where "1" means that CLcl mass matched and "." means
                    ' it did not.
                    If clclm(i1) Then s = s & "1" Else s = s & "."
                Next i1
                If fmclclc > 0 Then
                    s = s & "  " & Format(fmclclhc / fmclclc * 100, "###") & " "
                End If
            End If
        End If

        ListBox1.Items.Add(s)

        ' Only the first occurrence of clsa(1) counts, and the search is limited to the peptide's
        ' own residues.
        clp1 = 0
        For j1 As Integer = 1 To i
            If pr(k).prseq(j - 1 + j1) = clsa(1) Then clp1 = j1 : Exit For
        Next j1
        clp2 = 0
        For q1 As Integer = 1 To p
            If pr(r).prseq(q - 1 + q1) = clsa(1) Then clp2 = q1 : Exit For
        Next q1

        If CheckBox4.CheckState = CheckState.Checked Then
            s = ldx(ii) & vbTab & Format(nm, "#####") & vbTab & Format(pr(k).prpm(i, j) + pr(r).prpm(p, q) + CLM(CL) + H2O + H2O + H + H, "######.0000") & vbTab
            s = s & Format(((pr(k).prpm(i, j) + pr(r).prpm(p, q) - cmass) / _
            (cmass + CLM(CL) + H2O + H2O + H + H)) * 1000000, "#####.0") & vbTab
            ' Absolute link positions are j+clp1-1. For example, j=10 and clp1=3 give 12, while a
            ' peptide without clsa(1) prints j-1.
            s = s & Format(k, "###") & vbTab & Format(j, "###") & vbTab & Format(j + i - 1, "###") & vbTab & Format(j + clp1 - 1, "###") & vbTab
            s = s & pr(k).prseq(j - 1) & vbTab & s1 & vbTab & pr(k).prseq(j + i) & vbTab
            s = s & Format(r, "###") & vbTab & Format(q, "###") & vbTab & Format(q + p - 1, "###") & vbTab & Format(q + clp2 - 1, "###") & vbTab
            s = s & pr(r).prseq(q - 1) & vbTab & s2 & vbTab & pr(r).prseq(q + p) & vbTab
            If MSMS_L_Found Then
                s = s & Format(fmc / (2 * (i - 1) + 2 * (p - 1)) * 100 / pc(pn), "###") & vbTab
                s = s & Format(fmclhc / fmclc * 100, "###") & vbTab & Format(fic / tfri * 100, "###") & vbTab
                If CLcl1(CL) > 0 Then
                    clclmsum = 0
                    For i1 = 1 To 4
                        ' Because of the line continuation, the Else belongs to this single-line
                        ' If, so each flag writes either "1" or "0" and only set flags raise
                        ' clclmsum.
                        If clclm(i1) Then s = s & "1" & vbTab : clclmsum += 1 _
                        Else s = s & "0" & vbTab
                    Next i1
                    s = s & Format(clclmsum, "") & vbTab
                    s = s & Format(fmclclhc / fmclclc * 100, "###")
                End If
            End If
            ' File number 1 must already be open for output.
            PrintLine(1, s)
        End If
    End Sub

    Private Function CLS_Condition() As Boolean

        CLS_Condition = False
        Dim cle As Integer
        ' The "all" setting, a "-" just before peptide k, and protein indexes above npr-3 all pass
        ' at once. For example, with npr=10, k of 8, 9 or 10 passes.
        If cls = "all" Then CLS_Condition = True : Exit Function
        If pr(k).prseq(j - 1) = "-" Then CLS_Condition = True : Exit Function
        If k > npr - 3 Then CLS_Condition = True : Exit Function

        ' Without CheckBox5, only residues 1 to i-1 are searched. Checking it adds the peptide's
        ' last residue, so i=5 searches 4 or 5 residues.
        If CheckBox5.CheckState = CheckState.Checked Then cle = 1 Else cle = 0
        For i1 = 1 To ncls
            For j1 As Integer = 1 To i - 1 + cle
                If pr(k).prseq(j - 1 + j1) = clsa(i1) Then CLS_Condition = True : Exit Function
            Next j1
        Next i1

    End Function

    Private Function DS_Condition() As Boolean
        Dim dsb, dse As Boolean

        dsb = False : dse = False : DS_Condition = False
        If ds = "all" Then DS_Condition = True : Exit Function
        If k > npr - 3 Then DS_Condition = True : Exit Function
        ' dsb looks at the residue before the peptide. dse looks at the residue after it for "-",
        ' but at the peptide's own last residue for a dsa match.
        If pr(k).prseq(j - 1) = "-" Then dsb = True
        If pr(k).prseq(j + i) = "-" Then dse = True

        For i1 = 1 To nds
            If pr(k).prseq(j - 1) = dsa(i1) Then dsb = True
            If pr(k).prseq(j + i - 1) = dsa(i1) Then dse = True
        Next i1
        ' Both ends must pass. For example, with dsa holding "K", a peptide preceded by K and
        ' ending in K passes.
        If dsb And dse Then DS_Condition = True
    End Function

End Class
