' Draws a fixed 640x420 logical layout of an updater screen on a borderless window and turns mouse
' input on that layout into action ids. The constructor builds fonts, loads embedded images and
' sizes the window through ApplyScale. OnPaint pastes a prebuilt background bitmap, applies the
' scale transform, then draws header, status card, info row and footer in that order. While
' painting it records the close-button, folder and footer-button rectangles in logical units. The
' mouse handlers convert client pixels back to logical units and hit-test against those recorded
' rectangles, so hit-testing only matches what the last paint drew.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' FenvoDex 更新器的主畫面（原生 GDI+ 繪製）。
''' 邏輯版面固定為 640x420，實際繪出時依目前的縮放比例放大（靠 OnPaint 內的縮放變換）。
''' 它只負責把目前的資料模型畫出來，並把按鈕點擊回傳給外部（呼叫端負責更新狀態）。
''' </summary>
Public Class UpdaterPreviewForm

    ''' <summary>
    ''' Every layout coordinate below is in these logical units; the real client size is this size
    ''' times _scaleFactor.
    ''' </summary>
    Public Const LogicalWidth As Integer = 640
    Public Const LogicalHeight As Integer = 420

    ''' <summary>
    ''' Height of the header strip, which is also the zone where a left press drags the window.
    ''' </summary>
    Private Const HeaderHeight As Single = 56
    Private Const OuterMargin As Single = 24
    Private Const CloseActionId As String = "close"

    ''' <summary>
    ''' Win32 WM_NCLBUTTONDOWN and HTCAPTION, sent together so a press in the header acts like a
    ''' press on a title bar.
    ''' </summary>
    Private Const WmNclButtonDown As Integer = &HA1
    Private Const HtCaption As Integer = &H2
    ''' <summary>
    ''' DWM window-corner-preference attribute and its "round" value, passed to
    ''' DwmSetWindowAttribute in OnHandleCreated.
    ''' </summary>
    Private Const DwmWindowCornerPreference As Integer = 33
    Private Const DwmCornerRound As Integer = 2
    ''' <summary>
    ''' CS_DROPSHADOW class style, added in CreateParams so the borderless window still gets a
    ''' shadow.
    ''' </summary>
    Private Const ClassStyleDropShadow As Integer = &H20000

    ''' <summary>
    ''' Unscaled embedded image; it stays as the source for every rebuild of _backgroundCache.
    ''' </summary>
    Private ReadOnly _backgroundSource As Bitmap
    ''' <summary>
    ''' Background bitmap at the current client pixel size; RebuildBackgroundCache replaces it and
    ''' disposes the old one.
    ''' </summary>
    Private _backgroundCache As Bitmap

    Private ReadOnly _logoImage As Bitmap
    Private ReadOnly _appIcon As Icon

    ''' <summary>
    ''' Opacity, in percent, of the dark veil drawn over the background; kept within 30..95 by
    ''' DarknessPercent.
    ''' </summary>
    Private _darknessPercent As Integer = 72
    ''' <summary>
    ''' Ratio of device pixels to logical units, used both by the paint transform and by ToLogical.
    ''' </summary>
    Private _scaleFactor As Single = 1.0F

    ''' <summary>
    ''' Starts as an empty model so painting works before the caller's first SetModel.
    ''' </summary>
    Private _model As UpdaterViewModel = New UpdaterViewModel()

    ''' <summary>
    ''' Collects every font MakeFont creates, so the form keeps one list of the fonts it owns.
    ''' </summary>
    Private ReadOnly _ownedFonts As List(Of Font) = New List(Of Font)()

    Private ReadOnly _fontLogo As Font
    Private ReadOnly _fontBrand As Font
    Private ReadOnly _fontChip As Font
    Private ReadOnly _fontStatus As Font
    Private ReadOnly _fontDescription As Font
    Private ReadOnly _fontPercent As Font
    Private ReadOnly _fontStep As Font
    Private ReadOnly _fontStepBold As Font
    Private ReadOnly _fontStepNumber As Font
    Private ReadOnly _fontLabel As Font
    Private ReadOnly _fontValue As Font
    Private ReadOnly _fontNote As Font
    Private ReadOnly _fontButton As Font
    Private ReadOnly _fontCodeLabel As Font
    Private ReadOnly _fontCode As Font

    ''' <summary>
    ''' Footer button rectangles and their models in model order, cleared and refilled on each paint
    ''' by DrawFooter.
    ''' </summary>
    Private ReadOnly _buttonAreas As List(Of KeyValuePair(Of RectangleF, ButtonModel)) = New List(Of KeyValuePair(Of RectangleF, ButtonModel))()
    ''' <summary>
    ''' Logical close-button rectangle from the last paint; Empty when the model is not closable so
    ''' HitTest skips it.
    ''' </summary>
    Private _closeArea As RectangleF = RectangleF.Empty
    Private _folderArea As RectangleF = RectangleF.Empty
    ''' <summary>
    ''' Action ids of the button under the cursor and the one pressed; an empty string means none.
    ''' </summary>
    Private _hoverActionId As String = String.Empty
    Private _pressedActionId As String = String.Empty

    ''' <summary>
    ''' Shows the full install path while the cursor is over the folder column; _pathTipVisible
    ''' tracks it so Show runs once per entry.
    ''' </summary>
    Private ReadOnly _pathTip As ToolTip = New ToolTip()
    Private _pathTipVisible As Boolean

    ''' <summary>
    ''' Raised on mouse-up for every footer button action; the close action is handled inside the
    ''' form and never raised.
    ''' </summary>
    Public Event ActionInvoked(ByVal actionId As String)

    ''' <summary>
    ''' Native DWM and user32 entry points; callers catch DllNotFoundException and
    ''' EntryPointNotFoundException so a missing API only logs.
    ''' </summary>
    <DllImport("dwmapi.dll", EntryPoint:="DwmSetWindowAttribute")>
    Private Shared Function DwmSetWindowAttribute(ByVal hwnd As IntPtr, ByVal attribute As Integer, ByRef attributeValue As Integer, ByVal attributeSize As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Labels of the five progress steps; DrawSteps expects _model.Steps to hold an entry for each
    ''' of them.
    ''' </summary>
    Private Shared ReadOnly StepNames As String() = {"檢查版本", "下載與核對", "等待 FenvoDex 關閉", "安裝", "重新開啟"}

    ''' <summary>
    ''' Shared template that DrawText and the measuring helpers clone before changing alignment or
    ''' wrap flags.
    ''' </summary>
    Private Shared ReadOnly BaseFormat As StringFormat = CreateBaseFormat()

    ''' <summary>
    ''' Fonts and images are made before ApplyScale, because ApplyScale rebuilds the background from
    ''' _backgroundSource.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint, True)
        ' Scaling is done by hand through ApplyScale and the paint transform, so automatic
        ' WinForms scaling is turned off.
        AutoScaleMode = AutoScaleMode.None
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = True
        BackColor = Palette.WindowBack
        Text = "FenvoDex 安全更新（畫面預覽）"
        KeyPreview = True

        _fontLogo = MakeFont("Segoe UI", 12.0F, FontStyle.Bold)
        _fontBrand = MakeFont("Microsoft JhengHei UI", 16.0F, FontStyle.Bold)
        _fontChip = MakeFont("Microsoft JhengHei UI", 12.0F, FontStyle.Bold)
        _fontStatus = MakeFont("Microsoft JhengHei UI", 19.0F, FontStyle.Bold)
        _fontDescription = MakeFont("Microsoft JhengHei UI", 13.0F, FontStyle.Regular)
        _fontPercent = MakeFont("Segoe UI", 13.0F, FontStyle.Bold)
        _fontStep = MakeFont("Microsoft JhengHei UI", 12.0F, FontStyle.Regular)
        _fontStepBold = MakeFont("Microsoft JhengHei UI", 12.0F, FontStyle.Bold)
        _fontStepNumber = MakeFont("Segoe UI", 11.0F, FontStyle.Bold)
        _fontLabel = MakeFont("Microsoft JhengHei UI", 12.0F, FontStyle.Regular)
        _fontValue = MakeFont("Microsoft JhengHei UI", 13.0F, FontStyle.Bold)
        _fontNote = MakeFont("Microsoft JhengHei UI", 12.0F, FontStyle.Regular)
        _fontButton = MakeFont("Microsoft JhengHei UI", 14.0F, FontStyle.Bold)
        _fontCodeLabel = MakeFont("Microsoft JhengHei UI", 11.5F, FontStyle.Bold)
        _fontCode = MakeFont("Consolas", 11.5F, FontStyle.Bold)

        ' Missing or unreadable resources come back as Nothing, and drawing then falls back to a
        ' plain fill or a drawn logo.
        _backgroundSource = LoadEmbeddedBitmap("ElvaLiaUiPreview.background.png")
        _logoImage = LoadEmbeddedBitmap("ElvaLiaUiPreview.logo.png")
        _appIcon = LoadEmbeddedIcon("ElvaLiaUiPreview.FenvoDex.ico")
        If _appIcon IsNot Nothing Then
            Icon = _appIcon
        End If

        ApplyScale(SystemScale())
    End Sub

#Region "公開操作"

    Public ReadOnly Property CurrentScale As Single
        Get
            Return _scaleFactor
        End Get
    End Property

    ''' <summary>
    ''' Setting clamps the value, e.g. 20 becomes 30 and 120 becomes 95, then rebuilds the veiled
    ''' background and repaints.
    ''' </summary>
    Public Property DarknessPercent As Integer
        Get
            Return _darknessPercent
        End Get
        Set(value As Integer)
            _darknessPercent = Math.Max(30, Math.Min(95, value))
            RebuildBackgroundCache()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Reads the horizontal DPI of the screen device context; at 144 DPI this returns 1.5.
    ''' </summary>
    Public Shared Function SystemScale() As Single
        Using probe As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return probe.DpiX / 96.0F
        End Using
    End Function

    ''' <summary>
    ''' Resizes the client area to the logical size times the factor; 1.5 gives 960x630, and the
    ''' background cache is rebuilt at that size.
    ''' </summary>
    Public Sub ApplyScale(ByVal factor As Single)
        ' Factors outside 0.5..4 are treated as invalid and replaced by 1, e.g. 0 or 10 both give
        ' 640x420.
        If factor < 0.5F OrElse factor > 4.0F Then
            factor = 1.0F
        End If

        _scaleFactor = factor
        ClientSize = New Size(CInt(LogicalWidth * factor),
                              CInt(LogicalHeight * factor))
        RebuildBackgroundCache()

        ' Before the handle exists, StartPosition already centers the window when it is first
        ' shown.
        If IsHandleCreated Then
            CenterToScreen()
        End If

        Invalidate()
    End Sub

    ''' <summary>
    ''' Replaces the whole model by reference and repaints; the tooltip is hidden because the folder
    ''' path it shows may have changed.
    ''' </summary>
    Public Sub SetModel(ByVal model As UpdaterViewModel)
        If model Is Nothing Then
            Throw New ArgumentNullException("model")
        End If
        _model = model

        If _pathTipVisible Then
            _pathTip.Hide(Me)
            _pathTipVisible = False
        End If

        Invalidate()
    End Sub

#End Region

#Region "視窗邊緣圓角 / 陰影"

    ''' <summary>
    ''' Adds the drop-shadow class style to the window class parameters the base form builds.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or ClassStyleDropShadow
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Asks DWM for rounded corners once the window handle exists; the HRESULT is only logged, and
    ''' missing DWM APIs leave square corners.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Try
            Dim corner As Integer = DwmCornerRound
            Dim hr As Integer = DwmSetWindowAttribute(Handle, DwmWindowCornerPreference, corner, Marshal.SizeOf(GetType(Integer)))
            Debug.WriteLine("DWM 圓角設定結果：0x" & hr.ToString("X8", CultureInfo.InvariantCulture))
        Catch ex As DllNotFoundException
            Debug.WriteLine("dwmapi 不可用，維持直角：" & ex.Message)
        Catch ex As EntryPointNotFoundException
            Debug.WriteLine("DwmSetWindowAttribute 不可用，維持直角：" & ex.Message)
        End Try
    End Sub

#End Region

#Region "繪圖"

    ''' <summary>
    ''' Left empty so no separate erase runs: OnPaint covers every pixel with the cache or a clear.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub

    ''' <summary>
    ''' The background is drawn before the transform because the cache is already at device-pixel
    ''' size.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        If _backgroundCache IsNot Nothing Then
            g.DrawImageUnscaled(_backgroundCache, 0, 0)
        Else
            g.Clear(Palette.WindowBack)
        End If

        g.SmoothingMode = SmoothingMode.AntiAlias
        g.PixelOffsetMode = PixelOffsetMode.HighQuality
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        ' 在繪圖前加一個縮放變換，讓 GDI+ 直接在實際輸出解析度上排字與畫圖，
        ' 圓角與文字都不會因點陣放大而變糊。
        Dim savedTransform As GraphicsState = g.Save()
        g.ScaleTransform(_scaleFactor, _scaleFactor)

        ' Cleared before drawing so hit areas never outlive the buttons of an earlier model;
        ' DrawFooter refills it.
        _buttonAreas.Clear()

        DrawHeader(g)
        Dim statusCardBottom As Single = DrawStatusCard(g)
        ' The info row sits 18 units below the card, whose height depends on the description,
        ' error code and progress.
        DrawInfoRow(g, statusCardBottom + 18.0F)
        DrawFooter(g)
        ' Drawn last so the one-unit border lies over everything else.
        DrawWindowEdge(g)

        g.Restore(savedTransform)
    End Sub

    ''' <summary>
    ''' Fills the header strip, draws the logo or a gradient badge, the title, the close button when
    ''' allowed, and the chips laid out right to left.
    ''' </summary>
    Private Sub DrawHeader(ByVal g As Graphics)
        Using fill As New SolidBrush(Palette.HeaderFill)
            g.FillRectangle(fill, 0.0F, 0.0F, LogicalWidth, HeaderHeight)
        End Using
        Using line As New Pen(Palette.HairLine, 1.0F)
            g.DrawLine(line, 0.0F, HeaderHeight, LogicalWidth, HeaderHeight)
        End Using

        ' Without a logo image a rounded gold gradient with text is drawn in the same 28x28 slot.
        Dim logoWell As New RectangleF(20.0F, 14.0F, 28.0F, 28.0F)
        If _logoImage IsNot Nothing Then
            Dim savedInterpolation As InterpolationMode = g.InterpolationMode
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(_logoImage, logoWell)
            g.InterpolationMode = savedInterpolation
        Else
            Using logoBack As GraphicsPath = Shapes.RoundedRect(logoWell, 7.0F)
                Using fill As New LinearGradientBrush(logoWell, Color.FromArgb(242, 199, 110), Color.FromArgb(201, 151, 47), LinearGradientMode.ForwardDiagonal)
                    g.FillPath(fill, logoBack)
                End Using
            End Using
            DrawText(g, "CT", _fontLogo, Palette.TextOnGold, logoWell, StringAlignment.Center, StringAlignment.Center, False)
        End If

        DrawText(g, "FenvoDex 安全更新", _fontBrand, Palette.TextPrimary, New RectangleF(58.0F, 14.0F, 240.0F, 28.0F), StringAlignment.Near, StringAlignment.Center, False)

        ' Chips start at the header's right margin, or 10 units left of the close button: 592 - 10
        ' = 582.
        Dim nextChipRight As Single = 620.0F

        If _model.Closable Then
            ' Stored for HitTest; the hover fill only shows while _hoverActionId equals the close
            ' id.
            _closeArea = New RectangleF(592.0F, 14.0F, 28.0F, 28.0F)
            If _hoverActionId = CloseActionId Then
                Shapes.FillRounded(g, _closeArea, 7.0F, Palette.CloseHover)
            End If
            Dim cx As Single = _closeArea.X + 14.0F
            Dim cy As Single = _closeArea.Y + 14.0F
            Using xPen As New Pen(Palette.TextSecondary, 1.6F)
                xPen.StartCap = LineCap.Round
                xPen.EndCap = LineCap.Round
                g.DrawLine(xPen, cx - 5.0F, cy - 5.0F, cx + 5.0F, cy + 5.0F)
                g.DrawLine(xPen, cx + 5.0F, cy - 5.0F, cx - 5.0F, cy + 5.0F)
            End Using
            nextChipRight = _closeArea.Left - 10.0F
        Else
            _closeArea = RectangleF.Empty
        End If

        ' Walking the chips backwards puts the last chip rightmost, so they still read in model
        ' order left to right.
        For i As Integer = _model.Chips.Count - 1 To 0 Step -1
            Dim chip As ChipModel = _model.Chips(i)
            Dim width As Single = MeasureWidth(g, chip.Text, _fontChip)
            ' Chip width is text width plus 22 for padding; OuterMargin doubles as the 24-unit
            ' chip height, and each next chip ends 8 units further left.
            Dim area As New RectangleF(nextChipRight - (width + 22.0F), 16.0F, width + 22.0F, OuterMargin)
            Shapes.FillRounded(g, area, 12.0F, chip.BackColor)
            DrawText(g, chip.Text, _fontChip, chip.ForeColor, area, StringAlignment.Center, StringAlignment.Center, False)
            nextChipRight = area.Left - 8.0F
        Next
    End Sub

    ''' <summary>
    ''' Computes the vertical layout first so the card background can be filled before its content,
    ''' then draws the content and returns the card's bottom edge.
    ''' </summary>
    Private Function DrawStatusCard(ByVal g As Graphics) As Single
        Dim cardLeft As Single = OuterMargin
        Dim cardTop As Single = 74.0F
        Dim cardWidth As Single = 592.0F
        Dim innerLeft As Single = cardLeft + 22.0F
        Dim innerWidth As Single = cardWidth - 44.0F

        Dim statusY As Single = cardTop + 16.0F
        Dim statusH As Single = 28.0F
        Dim descY As Single = statusY + statusH + 4.0F
        ' Wrapped description height, capped at two lines so a long text cannot push the card into
        ' the rows below.
        Dim descH As Single = MeasureWrappedHeight(g, _model.Description, _fontDescription, innerWidth, 2)

        Dim y As Single = descY + descH + 10.0F

        Dim errorY As Single = y
        ' Optional rows only add height when shown: 30 for the error code, 24 for the progress
        ' bar.
        If _model.ErrorCode.Length > 0 Then y += 30.0F

        Dim progressY As Single = y
        If _model.ShowProgress Then y += OuterMargin

        Dim stepY As Single = y + 4.0F
        ' Example: with a 20-unit description, y = 122 + 20 + 10 = 152; error and progress push it
        ' to 206, so stepY = 210 and the card ends at 272.
        Dim cardBottom As Single = stepY + 50.0F + 12.0F

        Dim cardArea As New RectangleF(cardLeft, cardTop, cardWidth, cardBottom - cardTop)
        Shapes.FillRounded(g, cardArea, 10.0F, Palette.CardFill)
        Shapes.StrokeRounded(g, cardArea, 10.0F, Palette.HairLine, 1.0F)

        DrawText(g, _model.Title, _fontStatus, Palette.TextPrimary, New RectangleF(innerLeft, statusY, innerWidth, statusH), StringAlignment.Near, StringAlignment.Center, False)

        DrawText(g, _model.Description, _fontDescription, Palette.TextSecondary, New RectangleF(innerLeft, descY, innerWidth, descH + 2.0F), StringAlignment.Near, StringAlignment.Near, True)

        If _model.ErrorCode.Length > 0 Then
            DrawErrorCode(g, innerLeft, errorY, innerWidth)
        End If

        If _model.ShowProgress Then
            DrawProgress(g, innerLeft, progressY, innerWidth)
        End If

        ' The step row spans six units wider on each side than the text column.
        DrawSteps(g, innerLeft - 6.0F, stepY, innerWidth + 12.0F)

        Return cardBottom
    End Function

    ''' <summary>
    ''' Draws a rounded box holding a label and the model's error code, sized to the text but never
    ''' wider than maxWidth.
    ''' </summary>
    Private Sub DrawErrorCode(ByVal g As Graphics, ByVal originX As Single, ByVal originY As Single, ByVal maxWidth As Single)
        Dim labelWidth As Single = MeasureWidth(g, "代碼", _fontCodeLabel)
        Dim valueWidth As Single = MeasureWidth(g, _model.ErrorCode, _fontCode)
        ' 26 covers the 9-unit left padding, 7-unit gap, 8-unit right padding and 2 spare units
        ' around the label.
        Dim area As New RectangleF(originX, originY, Math.Min(maxWidth, labelWidth + valueWidth + 26.0F), 22.0F)
        Shapes.FillRounded(g, area, 5.0F, Palette.CodeBack)
        DrawText(g, "代碼", _fontCodeLabel, Palette.RedLight, New RectangleF(originX + 9.0F, originY, labelWidth + 2.0F, 22.0F), StringAlignment.Near, StringAlignment.Center, False)
        Dim valueLeft As Single = originX + 9.0F + labelWidth + 7.0F
        DrawText(g, _model.ErrorCode, _fontCode, Palette.RedLight, New RectangleF(valueLeft, originY, area.Right - valueLeft - 8.0F, 22.0F), StringAlignment.Near, StringAlignment.Center, False)
    End Sub

    ''' <summary>
    ''' Draws a track, an accent fill proportional to the progress, and the percent text to the
    ''' right of the track.
    ''' </summary>
    Private Sub DrawProgress(ByVal g As Graphics, ByVal originX As Single, ByVal originY As Single, ByVal spanWidth As Single)
        Dim percentWidth As Single = 46.0F
        Dim gap As Single = 12.0F
        Dim trackArea As New RectangleF(originX, originY + 6.0F, spanWidth - percentWidth - gap, 8.0F)
        Shapes.FillRounded(g, trackArea, 4.0F, Palette.Track)

        ' Progress is clamped to 0..100 before use, so 150 fills the whole track and a negative
        ' value draws no fill.
        Dim ratio As Single = Math.Max(0, Math.Min(100, _model.Progress)) / 100.0F
        If ratio > 0.0F Then
            ' A small but nonzero progress still fills at least 8 units, e.g. 1% of a 490-unit
            ' track gives 4.9, drawn as 8 so the rounded fill stays visible.
            Dim fillWidth As Single = Math.Max(8.0F, trackArea.Width * ratio)
            Dim fillArea As New RectangleF(trackArea.X, trackArea.Y, fillWidth, trackArea.Height)
            Shapes.FillRounded(g, fillArea, 4.0F, _model.Accent)
        End If

        DrawText(g, _model.Progress.ToString(CultureInfo.InvariantCulture) & "%", _fontPercent, _model.AccentText, New RectangleF(trackArea.Right + 4.0F, originY, 54.0F, 20.0F), StringAlignment.Far, StringAlignment.Center, False)
    End Sub

    ''' <summary>
    ''' Splits the width into one equal segment per step, draws connectors between neighbouring
    ''' nodes, then each node and its label.
    ''' </summary>
    Private Sub DrawSteps(ByVal g As Graphics, ByVal originX As Single, ByVal originY As Single, ByVal spanWidth As Single)
        Dim segmentWidth As Single = spanWidth / CSng(StepNames.Length)
        Dim lineY As Single = originY + 11.0F

        ' The connector after step i takes the done color only when step i itself is Done.
        For i As Integer = 0 To StepNames.Length - 2
            ' Connectors run from 14 units right of one node center to 14 units left of the next,
            ' leaving a 3-unit gap beside each 11-radius node.
            Dim nodeX As Single = originX + segmentWidth * (i + 0.5F) + 14.0F
            Dim nextX As Single = originX + segmentWidth * (i + 1.5F) - 14.0F
            Dim connect As Color
            If _model.Steps(i) = StepStatus.Done Then
                connect = Palette.StepDoneLine
            Else
                connect = Palette.Track
            End If
            Using line As New Pen(connect, 2.0F)
                g.DrawLine(line, nodeX, lineY, nextX, lineY)
            End Using
        Next

        ' Example: with a 560-unit span each segment is 112 wide, so node centers fall at originX
        ' + 56, 168, 280, 392 and 504.
        For i As Integer = 0 To StepNames.Length - 1
            Dim centerX As Single = originX + segmentWidth * (i + 0.5F)
            Dim nodeArea As New RectangleF(centerX - 11.0F, lineY - 11.0F, 22.0F, 22.0F)

            Dim labelColor As Color = Palette.TextMuted
            Dim labelFont As Font = _fontStep
            Dim number As String = (i + 1).ToString(CultureInfo.InvariantCulture)

            Select Case _model.Steps(i)
                Case StepStatus.Done
                    FillCircle(g, nodeArea, Palette.StepDone)
                    Shapes.DrawCheck(g, nodeArea, Color.White)
                Case StepStatus.Failed
                    FillCircle(g, nodeArea, Palette.Red)
                    Shapes.DrawExclamation(g, nodeArea, Color.White)
                    labelColor = Palette.RedStepText
                    labelFont = _fontStepBold
                Case StepStatus.Current
                    FillCircle(g, nodeArea, Palette.ChipGoldBack)
                    RingCircle(g, nodeArea, Palette.Gold)
                    DrawText(g, number, _fontStepNumber, Palette.GoldLight, nodeArea, StringAlignment.Center, StringAlignment.Center, False)
                    labelColor = Palette.TextPrimary
                    labelFont = _fontStepBold
                Case Else
                    RingCircle(g, nodeArea, Palette.StepPendingRing)
                    DrawText(g, number, _fontStepNumber, Palette.TextMuted, nodeArea, StringAlignment.Center, StringAlignment.Center, False)
            End Select

            ' Each label is centered under its node in a box as wide as its segment, so long
            ' labels are trimmed with an ellipsis.
            DrawText(g, StepNames(i), labelFont, labelColor, New RectangleF(centerX - segmentWidth / 2.0F, originY + 28.0F, segmentWidth, 18.0F), StringAlignment.Center, StringAlignment.Near, False)
        Next
    End Sub

    ''' <summary>
    ''' Draws three equal columns of label and value under the status card and records the folder
    ''' column for the path tooltip.
    ''' </summary>
    Private Sub DrawInfoRow(ByVal g As Graphics, ByVal rowY As Single)
        Dim labels As String() = {"更新類型", "通道", "安裝資料夾"}
        Dim values As String() = {_model.UpdateKind, _model.Channel, _model.FolderName}
        ' (640 - 48) / 3 gives columns about 197.3 units wide starting at 24, 221.3 and 418.7,
        ' each with 12 units of right padding.
        Dim span As Single = (LogicalWidth - OuterMargin * 2.0F) / 3.0F

        For i As Integer = 0 To 2
            Dim originX As Single = OuterMargin + span * i
            DrawText(g, labels(i), _fontLabel, Palette.TextSecondary, New RectangleF(originX, rowY, span - 12.0F, 18.0F), StringAlignment.Near, StringAlignment.Near, False)
            DrawText(g, values(i), _fontValue, Palette.TextValue, New RectangleF(originX, rowY + 20.0F, span - 12.0F, 20.0F), StringAlignment.Near, StringAlignment.Near, False)
        Next

        ' Covers both the label and the value of the third column, 18 + 2 + 20 = 40 units tall.
        _folderArea = New RectangleF(OuterMargin + span * 2.0F, rowY, span - 12.0F, 40.0F)
    End Sub

    ''' <summary>
    ''' Lays out buttons right to left from the right margin, records their hit areas, then gives
    ''' the remaining width on the left to the note.
    ''' </summary>
    Private Sub DrawFooter(ByVal g As Graphics)
        Dim buttonTop As Single = 362.0F
        Dim nextButtonRight As Single = LogicalWidth - OuterMargin

        Dim notesTextRight As Single

        ' Backward iteration keeps the last button at the right edge, each next one ending 10
        ' units further left.
        For i As Integer = _model.Buttons.Count - 1 To 0 Step -1
            Dim item As ButtonModel = _model.Buttons(i)
            Dim labelWidth As Single = MeasureWidth(g, item.Text, _fontButton)
            ' Secondary buttons hug their label with 36 units of padding; the others are at least
            ' 132 wide, e.g. a 60-unit label gives 96 versus 132.
            Dim width As Single = If(item.Kind = ButtonKind.Secondary, labelWidth + 36.0F, Math.Max(132.0F, labelWidth + 40.0F))
            Dim area As New RectangleF(nextButtonRight - width, buttonTop, width, 40.0F)
            DrawButton(g, area, item)
            ' Inserting at index 0 while walking backwards leaves _buttonAreas in the model's
            ' button order.
            _buttonAreas.Insert(0, New KeyValuePair(Of RectangleF, ButtonModel)(area, item))
            nextButtonRight = area.Left - 10.0F
        Next

        ' The note's width makes its right edge end 8 units before the leftmost button.
        notesTextRight = nextButtonRight - OuterMargin - 8.0F

        DrawText(g, _model.Note, _fontNote, Palette.TextSecondary, New RectangleF(OuterMargin, buttonTop - 4.0F, notesTextRight, 48.0F), StringAlignment.Near, StringAlignment.Center, True)
    End Sub

    ''' <summary>
    ''' Picks fill and text color from the button kind and the current hover and press ids; any kind
    ''' besides Primary and Secondary draws the disabled look.
    ''' </summary>
    Private Sub DrawButton(ByVal g As Graphics, ByVal area As RectangleF, ByVal item As ButtonModel)
        Dim hasBackground As Boolean = item.Kind <> ButtonKind.Disabled
        Dim hovered As Boolean = hasBackground AndAlso _hoverActionId = item.ActionId
        ' A button looks pressed only while it is also hovered, so dragging off it after pressing
        ' shows its normal state.
        Dim pressed As Boolean = hovered AndAlso _pressedActionId = item.ActionId
        Dim labelColor As Color

        Select Case item.Kind
            Case ButtonKind.Primary
                Dim fillColor As Color = If(pressed, Palette.GoldPressed, If(hovered, Palette.GoldHover, Palette.Gold))
                Shapes.FillRounded(g, area, 8.0F, fillColor)
                labelColor = Palette.TextOnGold
            Case ButtonKind.Secondary
                If hovered Then
                    Shapes.FillRounded(g, area, 8.0F, Palette.ButtonSecondaryHover)
                End If
                Shapes.StrokeRounded(g, area, 8.0F, Palette.ButtonSecondaryBorder, 1.0F)
                labelColor = Palette.TextValue
            Case Else
                Shapes.FillRounded(g, area, 8.0F, Palette.ButtonDisabledFill)
                labelColor = Palette.TextDisabled
        End Select

        DrawText(g, item.Text, _fontButton, labelColor, area, StringAlignment.Center, StringAlignment.Center, False)
    End Sub

    Private Sub DrawWindowEdge(ByVal g As Graphics)
        Using pen As New Pen(Palette.WindowEdge, 1.0F)
            ' The half-unit inset keeps the one-unit stroke inside the 640x420 logical bounds
            ' instead of half outside them.
            g.DrawRectangle(pen, 0.5F, 0.5F, LogicalWidth - 1.0F, LogicalHeight - 1.0F)
        End Using
    End Sub

    Private Shared Sub FillCircle(ByVal g As Graphics, ByVal area As RectangleF, ByVal fillColor As Color)
        Using brush As New SolidBrush(fillColor)
            g.FillEllipse(brush, area)
        End Using
    End Sub

    ''' <summary>
    ''' The ellipse is inset by one unit so the two-unit pen stays inside the node rectangle.
    ''' </summary>
    Private Shared Sub RingCircle(ByVal g As Graphics, ByVal area As RectangleF, ByVal ringColor As Color)
        Using pen As New Pen(ringColor, 2.0F)
            g.DrawEllipse(pen, area.X + 1.0F, area.Y + 1.0F, area.Width - 2.0F, area.Height - 2.0F)
        End Using
    End Sub

#Region "文字繪製輔助"

    ''' <summary>
    ''' LineLimit keeps only full lines, clearing NoClip clips text to its box, and overflow ends
    ''' with an ellipsis.
    ''' </summary>
    Private Shared Function CreateBaseFormat() As StringFormat
        Dim format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        format.FormatFlags = (format.FormatFlags Or StringFormatFlags.LineLimit) And Not StringFormatFlags.NoClip
        format.Trimming = StringTrimming.EllipsisCharacter
        Return format
    End Function

    ''' <summary>
    ''' Draws nothing for null or empty text; wrap chooses between multi-line text and a single
    ''' trimmed line.
    ''' </summary>
    Private Shared Sub DrawText(ByVal g As Graphics, ByVal value As String, ByVal textFont As Font, ByVal textColor As Color, ByVal area As RectangleF, ByVal horizontal As StringAlignment, ByVal vertical As StringAlignment, ByVal wrap As Boolean)
        If String.IsNullOrEmpty(value) Then
            Return
        End If

        ' Cloned per call because BaseFormat is shared and its flags must not change between
        ' calls.
        Using format As StringFormat = CType(BaseFormat.Clone(), StringFormat)
            format.Alignment = horizontal
            format.LineAlignment = vertical
            If wrap Then
                format.FormatFlags = format.FormatFlags And Not StringFormatFlags.NoWrap
            Else
                format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
            End If

            Using brush As New SolidBrush(textColor)
                g.DrawString(value, textFont, brush, area, format)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Measures a single unwrapped line from a point origin, so the width is not limited; returns 0
    ''' for null or empty text.
    ''' </summary>
    Private Shared Function MeasureWidth(ByVal g As Graphics, ByVal value As String, ByVal textFont As Font) As Single
        If String.IsNullOrEmpty(value) Then
            Return 0.0F
        End If

        Using format As StringFormat = CType(BaseFormat.Clone(), StringFormat)
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
            Return g.MeasureString(value, textFont, New PointF(0, 0), format).Width
        End Using
    End Function

    ''' <summary>
    ''' Returns the height of the wrapped text, counted in lines and capped at maxLines, at the
    ''' font's line height.
    ''' </summary>
    Private Shared Function MeasureWrappedHeight(ByVal g As Graphics, ByVal value As String, ByVal textFont As Font, ByVal maxWidth As Single, ByVal maxLines As Integer) As Single
        Dim lineHeight As Single = textFont.GetHeight(g)

        ' Empty text still reserves one line, so the card keeps the same layout whether or not a
        ' description exists.
        If String.IsNullOrEmpty(value) Then
            Return lineHeight
        End If

        Dim format As StringFormat = CType(BaseFormat.Clone(), StringFormat)
        Dim charactersFitted As Integer
        Dim linesFilled As Integer
        Dim measured As SizeF
        Try
            format.FormatFlags = format.FormatFlags And Not StringFormatFlags.NoWrap
            measured = g.MeasureString(value, textFont, New SizeF(maxWidth, 10000.0F), format, charactersFitted, linesFilled)
            ' A drawn line can need more than GetHeight (LineLimit then draws none), so the line
            ' height is the measured height per line when that is taller.
            If linesFilled > 0 Then lineHeight = Math.Max(lineHeight, measured.Height / linesFilled)
        Finally
            If format IsNot Nothing Then
                format.Dispose()
            End If
        End Try

        ' Line count is held within 1..maxLines; e.g. a 17-unit line height and three wrapped
        ' lines with maxLines 2 give 34.
        Return lineHeight * Math.Max(1, Math.Min(maxLines, linesFilled))
    End Function

#End Region

#End Region

#Region "圖片 / 圖示載入與背景快取"

    ''' <summary>
    ''' Sizes are in pixels, which here means logical units, because the paint transform applies the
    ''' display scale.
    ''' </summary>
    Private Function MakeFont(ByVal familyName As String, ByVal pixelSize As Single, ByVal style As FontStyle) As Font
        Dim created As Font = New Font(familyName, pixelSize, style, GraphicsUnit.Pixel)
        _ownedFonts.Add(created)
        Return created
    End Function

    ''' <summary>
    ''' Returns Nothing when the resource is missing or holds image data that fails to load
    ''' (ArgumentException); other exceptions reach the caller.
    ''' </summary>
    Private Shared Function LoadEmbeddedBitmap(ByVal resourceName As String) As Bitmap
        Try
            Using stream As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
                If stream Is Nothing Then
                    Return Nothing
                End If
                Using image As Image = Image.FromStream(stream)
                    ' Copied into a new Bitmap so it stays usable after the stream is disposed,
                    ' which GDI+ needs for images loaded from a stream.
                    Return New Bitmap(image)
                End Using
            End Using
        Catch ex As ArgumentException
            Debug.WriteLine("內嵌圖片讀取失敗（" & resourceName & "）：" & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Like LoadEmbeddedBitmap, returns Nothing for a missing resource or an ArgumentException
    ''' while reading the icon.
    ''' </summary>
    Private Shared Function LoadEmbeddedIcon(ByVal resourceName As String) As Icon
        Try
            Using stream As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
                If stream Is Nothing Then
                    Return Nothing
                End If
                Return New Icon(stream)
            End Using
        Catch ex As ArgumentException
            Debug.WriteLine("內嵌圖示讀取失敗（" & resourceName & "）：" & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 把原來的背景圖依「覆蓋（cover）」方式放到目前輸出尺寸上，再疊一層深色漸層
    ''' 壓過去，做成一張輸出尺寸的點陣圖快取。點陣放大的動作只在這裡做一次，OnPaint
    ''' 重繪時只是把快取貼上去。
    ''' </summary>
    Private Sub RebuildBackgroundCache()
        ' Sizes are held at 1 or more so the Bitmap constructor never gets a zero dimension.
        Dim width As Integer = Math.Max(1, ClientSize.Width)
        Dim height As Integer = Math.Max(1, ClientSize.Height)

        Dim surface As Bitmap = New Bitmap(width, height, Imaging.PixelFormat.Format32bppPArgb)
        Dim oldCache As Bitmap
        Using g As Graphics = Graphics.FromImage(surface)
            g.Clear(Palette.WindowBack)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic

            If _backgroundSource IsNot Nothing Then
                ' Cover scaling: e.g. a 1920x1080 image on 640x420 uses max(0.333, 0.389) = 0.389,
                ' giving 746.7x420 centered at x = -53.3, so the sides are cropped.
                Dim ratio As Single = Math.Max(CSng(width) / _backgroundSource.Width, CSng(height) / _backgroundSource.Height)
                Dim drawW As Single = _backgroundSource.Width * ratio
                Dim drawH As Single = _backgroundSource.Height * ratio
                g.DrawImage(_backgroundSource, New RectangleF((width - drawW) / 2.0F, (height - drawH) / 2.0F, drawW, drawH))
            End If

            ' At the default 72, top alpha is 0.72 x 255 = 184 and bottom is 0.86 x 255 = 219; the
            ' bottom rate stops at 0.98, so 95 gives 242 over 250.
            Dim topRate As Single = _darknessPercent / 100.0F
            Dim bottomRate As Single = CSng(Math.Min(0.98F, topRate + 0.14F))
            ' The gradient rectangle extends one pixel above and below the filled area so the
            ' filled rows sit within the gradient's span.
            Dim gradRect As New Rectangle(0, -1, width, height + 2)
            Using veil As New LinearGradientBrush(gradRect,
                                                  Color.FromArgb(CInt(topRate * 255), 3, 5, 12),
                                                  Color.FromArgb(CInt(bottomRate * 255), 3, 5, 12),
                                                  LinearGradientMode.Vertical)
                g.FillRectangle(veil, 0, 0, width, height)
            End Using
        End Using

        ' The new bitmap is put in place before the old one is disposed, so the field never refers
        ' to a disposed bitmap.
        oldCache = _backgroundCache
        _backgroundCache = surface
        If oldCache IsNot Nothing Then
            oldCache.Dispose()
        End If
    End Sub

#End Region

#Region "滑鼠操作"

    ''' <summary>
    ''' Example: at scale 1.5 the client point (900, 30) maps to (600, 20), which lies inside the
    ''' close area 592..620 by 14..42.
    ''' </summary>
    Private Function ToLogical(ByVal screenPoint As Point) As PointF
        Return New PointF(screenPoint.X / _scaleFactor, screenPoint.Y / _scaleFactor)
    End Function

    ''' <summary>
    ''' Checks the close button first, then footer buttons in order; disabled buttons never match,
    ''' so they get no hover, press or action.
    ''' </summary>
    Private Function HitTest(ByVal logicalPoint As PointF) As String
        If Not _closeArea.IsEmpty AndAlso _closeArea.Contains(logicalPoint) Then
            Return CloseActionId
        End If
        For Each entry As KeyValuePair(Of RectangleF, ButtonModel) In _buttonAreas
            If entry.Value.Kind <> ButtonKind.Disabled AndAlso entry.Key.Contains(logicalPoint) Then
                Return entry.Value.ActionId
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Repaints only when the hovered action changes, and shows the hand cursor over any active
    ''' target.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        Dim logicalPoint As PointF = ToLogical(e.Location)
        Dim overAction As String = HitTest(logicalPoint)
        If overAction <> _hoverActionId Then
            _hoverActionId = overAction
            Cursor = If(overAction.Length = 0, Cursors.Default, Cursors.Hand)
            Invalidate()
        End If

        ' The tooltip is shown once on entering the folder column, placed 22 logical units below
        ' the cursor at the current scale.
        If _folderArea.Contains(logicalPoint) Then
            If Not _pathTipVisible Then
                _pathTip.Show(_model.FolderFullPath, Me, e.X, e.Y + CInt(22.0F * _scaleFactor))
                _pathTipVisible = True
            End If
        ElseIf _pathTipVisible Then
            _pathTip.Hide(Me)
            _pathTipVisible = False
        End If
    End Sub

    ''' <summary>
    ''' Clears hover and press state when the cursor leaves, so no button stays highlighted and a
    ''' release outside fires nothing.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)

        If _hoverActionId.Length > 0 OrElse _pressedActionId.Length > 0 Then
            _hoverActionId = String.Empty
            _pressedActionId = String.Empty
            Cursor = Cursors.Default
            Invalidate()
        End If
        If _pathTipVisible Then
            _pathTip.Hide(Me)
            _pathTipVisible = False
        End If
    End Sub

    ''' <summary>
    ''' A left press on a target only marks it pressed; the action fires on mouse-up.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        If e.Button <> MouseButtons.Left Then
            Return
        End If

        Dim logicalPoint As PointF = ToLogical(e.Location)
        Dim hit As String = HitTest(logicalPoint)
        If hit.Length > 0 Then
            _pressedActionId = hit
            Invalidate()
            Return
        End If

        ' A press in the header that hits nothing drags the window: capture is released and the
        ' press is sent to the window as a title-bar click.
        If logicalPoint.Y < HeaderHeight Then
            Try
                ReleaseCapture()
                SendMessage(Handle, WmNclButtonDown, New IntPtr(HtCaption), IntPtr.Zero)
            Catch ex As DllNotFoundException
                Debug.WriteLine("user32 不可用，無法拖曳視窗：" & ex.Message)
            Catch ex As EntryPointNotFoundException
                Debug.WriteLine("ReleaseCapture/SendMessage 不可用，無法拖曳視窗：" & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The pressed state is cleared and repainted on every release, even when no action follows.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)

        Dim pressed As String = _pressedActionId
        _pressedActionId = String.Empty
        Invalidate()

        If pressed.Length = 0 Then
            Return
        End If

        ' The action fires only if the release lands on the same target that was pressed, so
        ' pressing and then moving away cancels it.
        If HitTest(ToLogical(e.Location)) <> pressed Then
            Return
        End If

        ' The close id closes the form itself; every other id goes to the caller through
        ' ActionInvoked.
        If pressed = CloseActionId Then
            Close()
        Else
            RaiseEvent ActionInvoked(pressed)
        End If
    End Sub

#End Region

End Class
