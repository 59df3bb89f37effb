''' <summary>
''' A modal dialog for picking a report date range: a start day, an optional end day, and optional
''' start and end times. The caller sets the public fields before showing it, and Load copies them
''' into the calendars, checkbox buttons and time pickers. Each checkbox button is on when its
''' SideImage is set and off when it is Nothing, and it mirrors that state into _bTo or _bSchTime.
''' OK rebuilds the dates from the controls and closes with DialogResult.OK.
''' </summary>
Public Class dlgRptDateSel

    Public _dtFrom As Date
    Public _dtTo As Date
    Public _bTo As Boolean
    Public _bSchTime As Boolean = False
    Public _bCanUseTime As Boolean = False

    Public Sub New()
        InitializeComponent()
        AddHandler btOK.ClickButtonArea, AddressOf btOK_ClickButtonArea
    End Sub

    Private Sub btTo_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btTo.ClickButtonArea
        ' Clicking flips both the check image and the end calendar's visibility, so _bTo always
        ' matches what the user sees.
        If btTo.SideImage Is Nothing Then
            btTo.SideImage = My.Resources.checkbox_56
            mnTo.Visible = True
            _bTo = True
        Else
            btTo.SideImage.Dispose()
            btTo.SideImage = Nothing
            mnTo.Visible = False
            _bTo = False
        End If
    End Sub
    Private Sub Form1_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub
    Private Sub dlgRptDateSel_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdChgCulture(Me, GetType(dlgRptDateSel))
        mnFrom.SetDate(_dtFrom)
        mnTo.SetDate(_dtTo)
        ' Load applies the caller's _bTo here so the checkbox, the calendar and the field start
        ' out in agreement.
        If _bTo Then
            btTo.SideImage = My.Resources.checkbox_56
            mnTo.Visible = True
        Else
            btTo.SideImage.Dispose()
            btTo.SideImage = Nothing
            mnTo.Visible = False
        End If
        ' If the caller has not enabled times, the TIME button itself is hidden and _bSchTime
        ' keeps its value, False by default.
        If _bCanUseTime Then
            If _bSchTime Then
                ' The pickers receive the full dates, but OK reads only their time of day.
                tmFrom.Time = _dtFrom
                tmTo.Time = _dtTo
                btTime.SideImage = My.Resources.checkbox_56
                lbTimeFrom.Visible = True
                lbTimeTo.Visible = True
                tmFrom.Visible = True
                tmTo.Visible = True
            Else
                btTime.SideImage.Dispose()
                btTime.SideImage = Nothing
                lbTimeFrom.Visible = False
                lbTimeTo.Visible = False
                tmFrom.Visible = False
                tmTo.Visible = False
            End If
        Else
            btTime.Visible = False
            lbTimeFrom.Visible = False
            lbTimeTo.Visible = False
            tmFrom.Visible = False
            tmTo.Visible = False
        End If
    End Sub
    Private Sub btOK_ClickButtonArea(Sender As Object, e As MouseEventArgs)
        ' The days come from the calendars; the times are added only when TIME is on.
        _dtFrom = mnFrom.SelectionStart.Date
        ' _dtTo is read from mnTo even when the end box is unchecked, so the caller has to check
        ' _bTo.
        _dtTo = mnTo.SelectionStart.Date
        If _bSchTime Then
            ' For example, a selected day at 00:00 plus 14:30 from tmFrom gives that day at 14:30.
            _dtFrom = _dtFrom.Add(tmFrom.Time.TimeOfDay)
            _dtTo = _dtTo.Add(tmTo.Time.TimeOfDay)
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btCancel_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btCancel.ClickButtonArea
        ' Cancel leaves _dtFrom and _dtTo as the caller set them.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btTime_ClickButtonArea(sender As Object, e As EventArgs) Handles btTime.ClickButtonArea
        If btTime.SideImage Is Nothing Then
            btTime.SideImage = My.Resources.checkbox_56
            lbTimeFrom.Visible = True
            lbTimeTo.Visible = True
            tmFrom.Visible = True
            tmTo.Visible = True
            _bSchTime = True
        Else
            btTime.SideImage.Dispose()
            btTime.SideImage = Nothing
            lbTimeFrom.Visible = False
            lbTimeTo.Visible = False
            tmFrom.Visible = False
            tmTo.Visible = False
            _bSchTime = False
        End If
    End Sub
End Class
