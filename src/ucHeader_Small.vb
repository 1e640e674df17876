''' <summary>
''' A header bar control whose properties read and write the title label, the report, help and
''' reserve buttons and the zoom combo directly, so it keeps no state of its own. Button clicks are
''' passed on as ReportClicked, ReserveClicked and HelpClicked. Whenever the title label changes
''' size, its font is rescaled so the text fits. Choosing a zoom entry turns the item text into a
''' font size, applies it to the containers around a list control found through the header's
''' grandparent, and then raises ZoomLevelChanged.
''' </summary>
Public Class ucHeader_Small
    Public Event ReportClicked As EventHandler
    Public Event HelpClicked As EventHandler
    Public Event ReserveClicked As EventHandler

    Public Property Title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal Value As String)
            lblTitle.Text = Value
        End Set
    End Property

    Public Property ShowReports() As Boolean
        Get
            Return cmdReports.Visible
        End Get
        Set(ByVal Value As Boolean)
            cmdReports.Visible = Value
        End Set
    End Property

    Public Property ShowHelp() As Boolean
        Get
            Return cmdHelp.Visible
        End Get
        Set(ByVal Value As Boolean)
            cmdHelp.Visible = Value
        End Set
    End Property
    Public Property ShowZoom() As Boolean
        Get
            Return cmbZoom.Visible
        End Get

        Set(ByVal Value As Boolean)
            cmbZoom.Visible = Value
        End Set
    End Property
    Public Property ShowReserve() As Boolean
        Get
            Return cmdRes.Visible
        End Get
        Set(ByVal Value As Boolean)
            cmdRes.Visible = Value
        End Set
    End Property

    Public Property EnableReports() As Boolean
        Get
            Return cmdReports.Enabled
        End Get
        Set(ByVal Value As Boolean)
            cmdReports.Enabled = Value
        End Set
    End Property

    Public Property EnableHelp() As Boolean
        Get
            Return cmdHelp.Enabled
        End Get
        Set(ByVal Value As Boolean)
            cmdHelp.Enabled = Value
        End Set
    End Property
    Public Property EnableReserve() As Boolean
        Get
            Return cmdRes.Enabled
        End Get
        Set(ByVal Value As Boolean)
            cmdRes.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Because cmdRes_Click handles cmdRes.Click, assigning another button moves the click
    ''' forwarding, ShowReserve and EnableReserve to that button. The setter does not add the button
    ''' to any container.
    ''' </summary>
    Public Property CMDReserve() As Button
        Get
            Return cmdRes
        End Get
        Set(ByVal value As Button)
            cmdRes = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the container itself, so callers can place their own controls next to the built-in
    ''' buttons.
    ''' </summary>
    Public ReadOnly Property ButtonPanelRight() As Control
        Get
            Return FlowLayoutPanel1
        End Get
    End Property

    Public ReadOnly Property ButtonPanelLeft() As Control
        Get
            Return panLeft
        End Get
    End Property

    ''' <summary>
    ''' The original sender is passed through unchanged, so subscribers receive the button as
    ''' sender, not this control.
    ''' </summary>
    Private Sub cmdReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReports.Click
        RaiseEvent ReportClicked(sender, e)
    End Sub

    Private Sub cmdRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRes.Click
        RaiseEvent ReserveClicked(sender, e)
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        RaiseEvent HelpClicked(sender, e)
    End Sub

    ''' <summary>
    ''' Selecting the first zoom entry runs cmbZoom_SelectedIndexChanged while the control has no
    ''' parent, so no list font is changed at construction.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        cmbZoom.SelectedIndex = 0
    End Sub

    Private Sub ucHeader_Small_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' On failure a critical message box shows the path and error text, and the previous background
    ''' image is kept.
    ''' </summary>
    Private Sub LoadImageInBox(ByVal ImgCtrl As System.Windows.Forms.PictureBox, ByVal Img As String)
        Try
            ImgCtrl.BackgroundImage = System.Drawing.Image.FromFile(Img)
        Catch ex As Exception
            MsgBox("Bild konnte nicht geladen werden!" & vbNewLine & Img & vbNewLine & ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub

    Private Sub panTop_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panTop.Resize

    End Sub

    Private Sub lblTitle_SizeChanged(sender As Object, e As EventArgs) Handles lblTitle.SizeChanged
        Try
            ' The text is measured in the label's current font, and the graphics object is
            ' released right after.
            Dim gr As Drawing.Graphics = Me.CreateGraphics
            Dim sz As SizeF = gr.MeasureString(lblTitle.Text, lblTitle.Font)
            gr.Dispose()
            Dim aktprozent As Double = 0

            If lblTitle.Text <> String.Empty AndAlso lblTitle.Width > 0 Then
                ' aktprozent is the label width over the measured text width. A 448-wide label
                ' with text measuring 560 gives aktprozent = 0.8, so 14.25 becomes 11.4.
                aktprozent = lblTitle.Width / sz.Width

                ' Because sz was measured at the current size, size times aktprozent estimates the
                ' size at which the text just fills the label. The result is clamped to 6..14.25.
                ' For example, 12 × 0.8 gives 9.6.
                If lblTitle.Font.Size * aktprozent > 14.25 Then
                    lblTitle.Font = New Drawing.Font("Arial", 14.25)
                ElseIf lblTitle.Font.Size * aktprozent < 6 Then
                    lblTitle.Font = New Drawing.Font("Arial", 6) ' so that the font does not disappear entirely
                Else
                    lblTitle.Font = New Drawing.Font("Arial", lblTitle.Font.Size * aktprozent)
                End If
            Else
                ' Empty text or a zero-width label resets the font to the 14.25 maximum.
                lblTitle.Font = New Drawing.Font("Arial", 14.25)
            End If
        Catch ex As Exception
            ' Errors are shown to the user rather than thrown out of the event.
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Event ZoomLevelChanged(ByVal zoomLevel As String)

    Private Sub cmbZoom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbZoom.SelectedIndexChanged
        ' Each size is 8.25 times the percentage, rounded: 125% gives 10.3125, which becomes
        ' 10.31, and 150% gives 12.375, which becomes 12.38. Any unlisted item, or no selection,
        ' keeps 8.25.
        Dim zoom = CStr(cmbZoom.SelectedItem)
        Dim size As Double = 8.25

        Select Case zoom
            Case "100%"
                size = 8.25
            Case "125%"
                size = 10.31
            Case "150%"
                size = 12.38
            Case "200%"
                size = 16.5
        End Select

        ' Only the family is taken from this control's font. Bold or italic styling is not carried
        ' over.
        Dim neueSchrift As New Font(Me.Font.FontFamily, size)

        If Not Me.Parent Is Nothing AndAlso Not Me.Parent.Parent Is Nothing AndAlso
           Me.Parent.Parent.Controls.Find("dgAnlagenList", True).Any() Then
            ' The first control named "dgAnlagenList" anywhere below this header's grandparent is
            ' located, and the font is set on that control's parent and grandparent. The zoom
            ' therefore reaches the list through the containers that hold it. Nothing is resized
            ' while the header has no grandparent or no such list.
            Me.Parent.Parent.Controls.Find("dgAnlagenList", True).FirstOrDefault.Parent.Parent.Font = neueSchrift
            Me.Parent.Parent.Controls.Find("dgAnlagenList", True).FirstOrDefault.Parent.Font = neueSchrift
        End If

        ' Raised even when no list was found, with the item text such as "150%".
        RaiseEvent ZoomLevelChanged(zoom)
    End Sub
End Class
