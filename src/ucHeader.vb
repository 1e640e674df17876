''' <summary>
''' A Windows Forms header bar showing a title, two logos, Reports, Help and Reserve buttons and a
''' zoom box; most properties read and write straight through to those child controls. Button clicks
''' are re-raised as the matching events, with the button as sender. Construction builds the
''' designer controls, selects the first zoom entry and then loads logo files, and each title resize
''' refits the title font. A zoom choice sets fonts on containers found through the grandparent,
''' then raises ZoomLevelChanged.
''' </summary>
Public Class ucHeader

    Public Event ReportClicked As EventHandler
    Public Event HelpClicked As EventHandler
    Public Event ReserveClicked As EventHandler


    Public Property Title As String
        Get
            Return lblTitle.Text
        End Get
        Set(value As String)
            lblTitle.Text = value
        End Set
    End Property

    Public Property LogoRight As Image
        Get
            Return picRight.Image
        End Get
        Set(value As Image)
            picRight.Image = value
        End Set
    End Property

    Public Property LogoLeft As Image
        Get
            Return picLeft.Image
        End Get
        Set(value As Image)
            picLeft.Image = value
        End Set
    End Property

    Public Property ShowReports As Boolean
        Get
            Return cmdReports.Visible
        End Get
        Set(value As Boolean)
            cmdReports.Visible = value
        End Set
    End Property

    Public Property ShowHelp As Boolean
        Get
            Return cmdHelp.Visible
        End Get
        Set(value As Boolean)
            cmdHelp.Visible = value
        End Set
    End Property
    Public Property ShowZoom As Boolean
        Get
            Return cmbZoom.Visible
        End Get
        Set(value As Boolean)
            cmbZoom.Visible = value
        End Set
    End Property
    Public Property ShowReserve As Boolean
        Get
            Return cmdRes.Visible
        End Get
        Set(value As Boolean)
            cmdRes.Visible = value
        End Set
    End Property
    Public Property EnableReports As Boolean
        Get
            Return cmdReports.Enabled
        End Get
        Set(value As Boolean)
            cmdReports.Enabled = value
        End Set
    End Property

    Public Property EnableHelp As Boolean
        Get
            Return cmdHelp.Enabled
        End Get
        Set(value As Boolean)
            cmdHelp.Enabled = value
        End Set
    End Property

    Public Property EnableReserve As Boolean
        Get
            Return cmdRes.Enabled
        End Get
        Set(value As Boolean)
            cmdRes.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Because cmdRes is bound by Handles, assigning a button here moves the Click handling, and
    ''' ShowReserve and EnableReserve, to that button; the setter does not add it to any container.
    ''' </summary>
    Public Property CMDReserve As Button
        Get
            Return cmdRes
        End Get
        Set(value As Button)
            cmdRes = value
        End Set
    End Property

    ''' <summary>
    ''' Gives hosts the right-hand button panel so they can add buttons beside the built-in ones.
    ''' </summary>
    Public ReadOnly Property ButtonPanelRight As Control
        Get
            Return FlowLayoutPanel1
        End Get
    End Property

    Public ReadOnly Property ButtonPanelLeft() As Control
        Get
            Return panLeft
        End Get
    End Property

    Private Sub cmdReports_Click(sender As Object, e As EventArgs) Handles cmdReports.Click
        RaiseEvent ReportClicked(sender, e)
    End Sub

    Private Sub cmdRes_Click(sender As Object, e As EventArgs) Handles cmdRes.Click
        RaiseEvent ReserveClicked(sender, e)
    End Sub


    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        RaiseEvent HelpClicked(sender, e)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Must follow InitializeComponent and assumes the designer filled the combo. Choosing
        ' index 0 normally fires cmbZoom_SelectedIndexChanged at once, while Parent is still
        ' Nothing, so only ZoomLevelChanged is raised.
        cmbZoom.SelectedIndex = 0
        LoadImages()
    End Sub


    ''' <summary>
    ''' Pins the title, right button panel and left panel to y 69 once the control loads, overriding
    ''' designer positions.
    ''' </summary>
    Private Sub ucHeader_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Top = 69
        FlowLayoutPanel1.Top = 69
        panLeft.Top = 69
    End Sub
    ''' <summary>
    ''' A missing folder leaves the designer logos. Names are lowercased before Like, so
    ''' LogoLeft.PNG matches but logoleft.jpeg, with a four-letter extension, does not; when several
    ''' files match, the last in GetFiles order wins. Files go into BackgroundImage, so LogoLeft and
    ''' LogoRight, which read Image, do not return them.
    ''' </summary>
    Private Sub LoadImages()
        Dim imageFolder As String = System.IO.Path.Combine(PlugInManager.AppDataPath, "HeaderImages")
        If System.IO.Directory.Exists(imageFolder) Then
            Dim treffer = System.IO.Directory.GetFiles(imageFolder, "logo*.*")
            For Each f As String In treffer
                Dim fileName = IO.Path.GetFileName(f)
                If fileName.ToLower() Like "logoleft.???" Then
                    LoadImageInBox(picLeft, f)
                ElseIf fileName.ToLower() Like "logoright.???" Then
                    LoadImageInBox(picRight, f)
                    Dim logo = picRight.BackgroundImage
                    ' Right-aligns the logo shown, the designer's if the file could not be loaded,
                    ' inside its 300-pixel panel: a 200-pixel image is placed at x 100.
                    picRight.Location = New Point(panLogoRight.Width - logo.Width, 0)
                    picRight.Width = logo.Width
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' On any load failure the box keeps its previous background and the user sees a critical
    ''' message box with the path and error.
    ''' </summary>
    Private Sub LoadImageInBox(ByVal ImgCtrl As PictureBox, ByVal Img As String)
        Try
            ImgCtrl.BackgroundImage = Image.FromFile(Img)
        Catch ex As Exception
            MsgBox("Bild konnte nicht geladen werden!" & vbNewLine & Img & vbNewLine & ex.Message, MsgBoxStyle.Critical, "")
        End Try
    End Sub



    Private Sub panTop_Resize(sender As Object, e As EventArgs) Handles panTop.Resize
    End Sub

    ''' <summary>
    ''' Scales the font by label width over the text's measured width, clamped to 6 to 14.25 pt
    ''' Arial: a 300-pixel label whose 12 pt text measures 400 gets 12 × 0.75 = 9 pt. Empty text or
    ''' zero width resets to 14.25; errors appear in a message box.
    ''' </summary>
    Private Sub lblTitle_SizeChanged(sender As Object, e As EventArgs) Handles lblTitle.SizeChanged
        Try
            Dim gr As Graphics = Me.CreateGraphics
            Dim size As SizeF = gr.MeasureString(lblTitle.Text, lblTitle.Font)
            gr.Dispose()
            Dim aktprozent As Double = 0
            If lblTitle.Text <> String.Empty AndAlso lblTitle.Width > 0 Then
                aktprozent = lblTitle.Width / size.Width
                If lblTitle.Font.Size * aktprozent > 14.25 Then
                    lblTitle.Font = New Font("Arial", 14.25)
                Else
                    If lblTitle.Font.Size * aktprozent < 6 Then
                        lblTitle.Font = New Font("Arial", 6)
                    Else
                        lblTitle.Font = New Font("Arial", CSng(lblTitle.Font.Size * aktprozent))
                    End If
                End If
            Else
                lblTitle.Font = New Font("Arial", 14.25)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Carries the chosen item text, such as "150%", to subscribers.
    ''' </summary>
    Public Event ZoomLevelChanged(zoomLevel As String)

    ''' <summary>
    ''' Maps each entry to 8.25 pt times its percentage, rounded: 125% gives 10.3125, stored as
    ''' 10.31. Any other entry, or none, keeps 8.25; the family comes from this control's font.
    ''' </summary>
    Private Sub cmbZoom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbZoom.SelectedIndexChanged
        Dim zoom As String = cmbZoom.SelectedItem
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
        Dim neueSchrift As New Font(Me.Font.FontFamily, size)

        ' Without a control named "dgAnlagenList" somewhere below the grandparent no font changes.
        ' The font is set on that list's parent and grandparent, so it reaches the list through
        ' inheritance.
        If Parent IsNot Nothing AndAlso
           Parent.Parent IsNot Nothing AndAlso
           Parent.Parent.Controls.Find("dgAnlagenList", True).Any() Then
            Parent.Parent.Controls.Find("dgAnlagenList", True).FirstOrDefault().Parent.Parent.Font = neueSchrift
            Parent.Parent.Controls.Find("dgAnlagenList", True).FirstOrDefault().Parent.Font = neueSchrift
        End If

        ' Raised whether or not the list was found.
        RaiseEvent ZoomLevelChanged(zoom)
    End Sub
End Class
