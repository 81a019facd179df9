Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Declarations:------------------------------------------------------------------------------------------
    'Declaring Form Variables -----------------------------------------------------------------------------
    Private pp As Integer             'position of a character in a string
    Private maxfrm As Double          'maximum ms in the display

    'Declaring GDI1 Variables----------------------------------------------------------------------------
    Private g2 As System.Drawing.Graphics   'declares g2 as a graphics variable
    Private lmbdx As Integer                'left mouse button down x-coordinate
    Private lmbux As Integer                'left mouse button up x-coordinate
    Private lmbdxsh As Integer              'left mouse button down x-coordinate for shift
    Private lmbuxsh As Integer              'left mouse button up x-coodrinate shift
    Private xmin As Integer                 'far left bottom corner of the sub-frame for linear scales
    Private xmax As Integer                 'far right bottom corner of the sub-frame for linear scales
    Private xshift As Integer               'xshift variable
    Private ltx As Integer                  'differential left marging for designating low values for the coordinates
    Private lty As Integer                  'differential top marging for designating high values for the coordinates
    Private mmin As Double                  'minimum mass to be displayed
    Private mmax As Double                  'maximum mass to be displayed
    ''' <summary>
    ''' mminst and mmaxst hold the mass range on screen. Both zoom and pan measure pixel offsets
    ''' against them and then overwrite them.
    ''' </summary>
    Private mminst As Double                'initial mass in the display
    Private mmaxst As Double                'final mass in the display
    ''' <summary>
    ''' Set only by zoom. Pan keeps the width, so it stays equal to mmax - mmin.
    ''' </summary>
    Private mr As Double                    'mr=mmax-mmin real value of mass range currently displayed
    Private mshift As Double                'mass shift

    Public Structure protein
        Public prpm(,) As Double
        Public prseq() As Char
    End Structure

    '-----------------------------GDI commands--------------------------------------------------------------
    Sub form2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then      'Check for left mouse button pressed
            ' Pixels 20 to 750 cover the 730-pixel mass axis. The plot area is y 20 to 420 and the
            ' axis strip below it is 420 to 450. y=420 exactly belongs to neither.
            If 20 < e.X And e.X < 750 Then                             'Check for x within defined range
                ' lmbdx keeps its previous value if the press began in the strip, and a release in
                ' the plot area then zooms from that old position.
                If 20 < e.Y And e.Y < 420 Then lmbdx = e.X             'set lmbdx to the x-coordinate
                If 420 < e.Y And e.Y < 450 Then lmbdxsh = e.X          'set lmbdxsh to the x-coordinates for a sheared down area
            End If
        End If
    End Sub
    ''' <summary>
    ''' A release in the plot area zooms and a release in the axis strip pans. Each clears and
    ''' redraws the axes and both fragment sets.
    ''' </summary>
    Sub form2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ltx = 20                                                        'default left marging for designating low values for the coordinates
        lty = 20                                                        'default top marging for designating high values for the coordinates
        Dim Font1 As New System.Drawing.Font("Courier New", 8.25)  'Create Font 1
        Dim mss As String                                              'ms=string expression
        Dim mse As String                                              'ms=string expression
        Dim nx As Integer                                              'x coordinate of start and end of specific line
        Dim ny As Integer                                              'y coordinate of start and end of specific line
        Dim nxe As Integer                                             'x-coordinate of end
        Dim nye As Integer                                             'y-coordinate of end
        Dim st As String                                               'string designator
        If e.Button = System.Windows.Forms.MouseButtons.Left Then        'Check for left mouse button pressed
            If 20 < e.X And e.X < 750 Then
                If 20 < e.Y And e.Y < 420 Then
                    lmbux = e.X                                          'set lmbux to the x-coordinate
                    ' Draws on the shared SpectrumForm, not on sender, so that property must be
                    ' set first. Drawing made through CreateGraphics is not kept, so a repaint of
                    ' the form erases the plot until the next mouse-up.
                    If g2 IsNot Nothing Then g2.Dispose()
                    g2 = myForms.SpectrumForm.CreateGraphics()
                    g2.Clear(System.Drawing.SystemColors.Control)        'clear the drawing area
                    xmin = lmbdx                                         'X-axis min (pixels)
                    xmax = lmbux                                         'X-axis max (pixels)
                    ' Dragging right to left is accepted; the swap keeps mmin below mmax.
                    If lmbux < lmbdx Then                                'For reversed X-axis
                        xmin = lmbux                                     'X-axis min (pixels)
                        xmax = lmbdx                                     'X-axis max (pixels)
                    End If
                    ' A click without a drag resets to the full range. With xmin=20 and xmax=750
                    ' the lines below give mmin=0 and mmax=maxfrm, which also keeps mr from being
                    ' zero.
                    If lmbux = lmbdx Then                                'If limits are exacly the same, enlarge them within proper mass domain
                        mminst = 0                                       'original and default minimum mass in the display
                        mmaxst = maxfrm                                  'original and default maximum mass in the display
                        xmin = ltx                                       'X-axis min (pixels)
                        xmax = 730 + ltx                                 'X-axis max (pixels)
                    End If
                    'If lmbux=lmbdx use original mmin and mmax
                    mmin = mminst + (xmin - ltx) * (mmaxst - mminst) / 730 'New X-axis min (Mass)
                    mmax = mminst + (xmax - ltx) * (mmaxst - mminst) / 730 'New X-axis max (Mass)
                    mr = mmax - mmin                                     'real range mass in the display
                    mminst = mmin                                        'New X-axis min initial (Mass)
                    mmaxst = mmax                                        'New X-axis max inial (Mass)

                    'Draw Lines and Mass and Intensity Values:
                    g2.DrawLine(System.Drawing.Pens.Black, ltx, 400 + lty, 730 + ltx, 400 + lty)     'Draw mass (X) axis
                    g2.DrawLine(System.Drawing.Pens.Black, ltx, lty, ltx, 400 + lty)                 'Draw intensity (Y) axis
                    mss = Str(maxfri)                                               'Draw ymax=max intensity m/z value
                    pp = InStr(mss, ".")                                            'strip output value off decymal part
                    ' Cuts the fraction without rounding. Str puts a leading space before a
                    ' non-negative number, and it is kept here.
                    If pp > 0 Then mss = Mid(mss, 1, pp - 1)
                    mse = Str(maxfrih)                                              'Draw ymax=max intensity m/z value
                    pp = InStr(mse, ".")                                            'strip output value off decymal part
                    If pp > 0 Then mse = Mid(mse, 1, pp - 1)
                    ' Prints both maxima as "maxfri maxfrih", since each set is scaled to its own.
                    g2.DrawString(mss & " " & mse, Font1, System.Drawing.Brushes.Black, ltx, lty)            'output maxfri
                    mss = Str(mmin)                                                 'Draw xmin, corresponding mass m/z value
                    pp = InStr(mss, ".")                                            'strip output value off decymal part
                    If pp > 0 Then mss = Mid(mss, 1, pp - 1)
                    g2.DrawString(mss, Font1, System.Drawing.Brushes.Black, ltx - 10, 400 + lty)            'output mmin
                    mss = Str(mmax)                                                 'Draw xmax, corresponding mass m/z value
                    pp = InStr(mss, ".")                                            'strip output value off decymal part
                    If pp > 0 Then mss = Mid(mss, 1, pp - 1)
                    g2.DrawString(mss, Font1, System.Drawing.Brushes.Black, 710 + ltx, 400 + lty)           'output mmax

                    For i1 = 1 To nfr
                        If frm(i1) > mmin And frm(i1) < mmax Then                    'within sub-frame
                            ' Round in System.Math rounds halves to even. For example, with
                            ' mmin=200 and mr=730, a peak at 565.4 lands at 20 + 365 = 385.
                            nx = ltx + Round((frm(i1) - mmin) * 730 / mr)            'ltx=begining left; change in x-coordinate
                            nxe = nx                                                 'use two equal values of x and x coordinates
                            ny = lty + 400                                           'nxy designate the intensity for the bottom of the column
                            ' The largest intensity reaches y=20, the top of the axis. maxfri must
                            ' be nonzero whenever a fragment is in range. The Double result is
                            ' converted to Integer implicitly under Option Strict Off.
                            nye = lty + 400 - fri(i1) * 400 / maxfri                 'nye designates full intensity for the top of the column
                            If frmm(i1) = True Then                                  'draws red lines for peaks deferring by one peptide mass
                                g2.DrawLine(System.Drawing.Pens.Red, nx, ny, nxe, nye)           'draw a single line
                                ' Labels only red peaks whose top is above y=380, that is, taller
                                ' than 40 of 400 pixels, about a tenth of maxfri.
                                If nye < 380 Then
                                    st = Trim(Str(frm(i1)))
                                    pp = InStr(st, ".")                              'strip output value off decymal part
                                    ' Str always uses a period, so InStr finds it regardless of
                                    ' culture. Keeps two decimals by cutting, not rounding:
                                    ' "523.4567" gives "523.45". A value with no period is kept
                                    ' whole.
                                    If pp > 0 Then st = Mid(st, 1, pp + 2)
                                    g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 12)
                                    st = frmms(i1)                                   'take the corresponding according ms
                                    g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 22)
                                End If
                            Else
                                g2.DrawLine(System.Drawing.Pens.Black, nx, ny, nxe, nye)     'draw a single line
                            End If
                            'Draw intensity values:
                            If mr <= 50 Then                                                 'Draw intensity values
                                ' Skips columns shorter than 4 pixels, meaning intensity below 1%
                                ' of maxfri.
                                If nye < 400 + lty - 4 Then
                                    If frmm(i1) = True Then
                                        st = Trim(Str(frm(i1)))
                                        pp = InStr(st, ".")                                  'strip output value off decymal part
                                        If pp > 0 Then st = Mid(st, 1, pp + 2)
                                        g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 12)
                                        st = frmms(i1)                                   'take the corresponding according ms
                                        g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 22)
                                    Else
                                        st = Trim(Str(frm(i1)))
                                        pp = InStr(st, ".")                              'strip output value off decymal part
                                        If pp > 0 Then st = Mid(st, 1, pp + 2)
                                        g2.DrawString(st, Font1, System.Drawing.Brushes.Black, nxe, nye - 12)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    For i1 = 1 To nfrh
                        ' The comparisons are strict, so a peak exactly at mmin or mmax is not
                        ' drawn.
                        If frmh(i1) > mmin And frmh(i1) < mmax Then                    'within sub-frame for heavy fragments
                            nx = ltx + Round((frmh(i1) - mmin) * 730 / mr)             'ltx=begining left; change in x-coordinate
                            nxe = nx                                                   'use two equal values of x and x coordinates
                            ny = lty + 400                                             'nxy designate the intensity for the bottom of the column
                            ' The heavy set is scaled to its own maximum, maxfrih, so its tallest
                            ' peak also reaches the top whatever maxfri is.
                            nye = lty + 400 - frih(i1) * 400 / maxfrih                 'nye designates full intensity for the top of the column
                            g2.DrawLine(System.Drawing.Pens.Black, nx, ny, nxe, nye)       'draw a single line
                            'Draw intensity values:
                            If mr <= 50 Then                                                 'Draw intensity values
                                If nye < 400 + lty - 4 Then
                                    st = Trim(Str(frmh(i1)))
                                    pp = InStr(st, ".")                                  'strip output value off decymal part
                                    If pp > 0 Then st = Mid(st, 1, pp + 2)
                                    g2.DrawString(st, Font1, System.Drawing.Brushes.Black, nxe, nye - 12)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' g2 is only created in the zoom branch, so a pan relies on an earlier zoom.
        If e.Button = System.Windows.Forms.MouseButtons.Left And 20 < e.X And e.X < 750 Then 'Check for left mouse button and x within defined range
            If 420 < e.Y And e.Y < 450 Then
                lmbuxsh = e.X                          'set lmbuxsh to the x-coordinate
                ' Down minus up, so dragging right gives a negative shift and shows lower masses.
                ' For example, at one mass unit per pixel, a drag from x=300 to x=400 moves
                ' 200-930 to 100-830. No clamping is done, so the range can pass below zero or
                ' above maxfrm.
                xshift = lmbdxsh - lmbuxsh             'shift paramater xshift
                ' Uses the same scale as zoom: pixels times the current mass width over 730.
                mshift = xshift * (mmaxst - mminst) / 730 'shift in mass
                mmin = mminst + mshift                 'new minimum mass
                mmax = mmaxst + mshift                 'new maximum mass
                mminst = mmin                          'new miniumum value is the initial  minimum
                mmaxst = mmax                          'new maximum values is the initial  maximum for the next round of shift

                'Redraw the frame again and the fragments in the current ranged frame:
                g2.Clear(System.Drawing.SystemColors.Control)  'clear the drawing area
                g2.DrawLine(System.Drawing.Pens.Black, ltx, 400 + lty, 730 + ltx, 400 + lty)     'Draw mass (X) axis
                g2.DrawLine(System.Drawing.Pens.Black, ltx, lty, ltx, 400 + lty)                 'Draw intensity (Y) axis
                mss = Str(maxfri)                                               'Draw ymax=max intensity m/z value
                pp = InStr(mss, ".")                                            'strip output value off decymal part
                If pp > 0 Then mss = Mid(mss, 1, pp - 1)
                mse = Str(maxfrih)                                              'Draw ymax=max intensity m/z value
                pp = InStr(mse, ".")                                            'strip output value off decymal part
                If pp > 0 Then mse = Mid(mse, 1, pp - 1)
                g2.DrawString(mss & " " & mse, Font1, System.Drawing.Brushes.Black, ltx, lty)              'output maxfri
                mss = Str(mmin)                                                 'Draw xmin, corresponding mass m/z value
                pp = InStr(mss, ".")                                            'strip output value off decymal part
                If pp > 0 Then mss = Mid(mss, 1, pp - 1)
                g2.DrawString(mss, Font1, System.Drawing.Brushes.Black, ltx - 10, 400 + lty)            'output mmin
                mss = Str(mmax)                                                 'Draw xmax, corresponding mass m/z value
                pp = InStr(mss, ".")                                            'strip output value off decymal part
                If pp > 0 Then mss = Mid(mss, 1, pp - 1)
                g2.DrawString(mss, Font1, System.Drawing.Brushes.Black, 710 + ltx, 400 + lty)           'output mmax

                For i1 = 1 To nfr
                    If frm(i1) > mmin And frm(i1) < mmax Then                    'within sub-frame
                        nx = ltx + Round((frm(i1) - mmin) * 730 / mr)            'ltx=begining left; change in x-coordinate
                        nxe = nx                                                 'use two equal values of x and x coordinates
                        ny = lty + 400                                           'nxy designate the intensity for the bottom of the column
                        nye = lty + 400 - fri(i1) * 400 / maxfri                 'nye designates full intensity for the top of the column
                        If frmm(i1) = True Then                                  'draws red lines for peaks deferring by one peptide mass
                            g2.DrawLine(System.Drawing.Pens.Red, nx, ny, nxe, nye)           'draw a single line
                            If nye < 380 Then
                                st = Trim(Str(frm(i1)))
                                pp = InStr(st, ".")                              'strip output value off decymal part
                                If pp > 0 Then st = Mid(st, 1, pp + 2)
                                g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 12)
                                st = frmms(i1)                                   'take the corresponding according ms
                                g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 22)
                            End If
                        Else
                            g2.DrawLine(System.Drawing.Pens.Black, nx, ny, nxe, nye)     'draw a single line
                        End If
                        'Draw intensity values:
                        If mr <= 50 Then                                                 'Draw intensity values
                            If nye < 400 + lty - 4 Then
                                If frmm(i1) = True Then
                                    st = Trim(Str(frm(i1)))
                                    pp = InStr(st, ".")                                  'strip output value off decymal part
                                    If pp > 0 Then st = Mid(st, 1, pp + 2)
                                    g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 12)
                                    st = frmms(i1)                                   'take the corresponding according ms
                                    g2.DrawString(st, Font1, System.Drawing.Brushes.Red, nxe, nye - 22)
                                Else
                                    st = Trim(Str(frm(i1)))
                                    pp = InStr(st, ".")                              'strip output value off decymal part
                                    If pp > 0 Then st = Mid(st, 1, pp + 2)
                                    g2.DrawString(st, Font1, System.Drawing.Brushes.Black, nxe, nye - 12)
                                End If
                            End If
                        End If
                    End If
                Next
                For i1 = 1 To nfrh
                    If frmh(i1) > mmin And frmh(i1) < mmax Then                    'within sub-frame for heavy fragments
                        nx = ltx + Round((frmh(i1) - mmin) * 730 / mr)             'ltx=begining left; change in x-coordinate
                        nxe = nx                                                   'use two equal values of x and x coordinates
                        ny = lty + 400                                             'nxy designate the intensity for the bottom of the column
                        nye = lty + 400 - frih(i1) * 400 / maxfrih                 'nye designates full intensity for the top of the column
                        g2.DrawLine(System.Drawing.Pens.Black, nx, ny, nxe, nye)       'draw a single line
                        'Draw intensity values:
                        If mr <= 50 Then                                                 'Draw intensity values
                            If nye < 400 + lty - 4 Then
                                st = Trim(Str(frmh(i1)))
                                pp = InStr(st, ".")                                  'strip output value off decymal part
                                If pp > 0 Then st = Mid(st, 1, pp + 2)
                                g2.DrawString(st, Font1, System.Drawing.Brushes.Black, nxe, nye - 12)
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Font1.Dispose()

    End Sub

End Class
Public Class myForms
    ''' <summary>
    ''' Shared, so one form serves every caller. MouseUp draws on it.
    ''' </summary>
    Public Shared Property SpectrumForm() As System.Windows.Forms.Form
        Get
            Return m_SpectrumForm
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            m_SpectrumForm = Value
        End Set
    End Property
    Private Shared m_SpectrumForm As System.Windows.Forms.Form     'declares SpectrumForm as a form
End Class
