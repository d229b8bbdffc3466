' Counts colonies in a loaded image by sending the image, a user-drawn selection area and a picked
' colour range to an obriroImageAnalysing instance. The user loads a file, drags a rectangle
' (stored both in display and in image coordinates), picks a colour whose tolerance band fills the
' red, green and blue boxes, applies the colour split and then counts. Results fill a grid, which
' can be exported to a spreadsheet file. A zoom factor links mouse positions to image pixels, and
' WorkState plus a few flags decide what mouse events and repaints do. Settings are read on load
' and written back on close, and the interface language follows LangMode.
Option Strict Off
Option Explicit On
Imports stdole
Imports System.Drawing.Color
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Friend Class Form1
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Interface language: 1 gives the English texts and 2 switches every label and message to
	''' Japanese.
	''' </summary>
	Dim LangMode As Short = 1
	
	Dim i, j, k As Integer
	Dim v As Single = 0
	Dim DoNotDraw, DoNotDraw2 As Boolean
	Dim DefHeight, DefWidth As Short
	Dim YellPen As New Pen(System.Drawing.Color.GreenYellow), BluePen As New Pen(System.Drawing.Color.Blue), RedPen As New Pen(System.Drawing.Color.Red)
	''' <summary>
	''' Bairitu is the current display zoom (display pixels per image pixel), and Bairitu2 holds the
	''' zoom in effect before the last zoom change so that PicTransfer can rescale the selection.
	''' </summary>
	Dim Bairitu, Bairitu2 As Single
	Dim pixel(,) As System.Drawing.Color
    Dim AfterLoad As Boolean
	''' <summary>
	''' Mouse mode: 1 is set once an image is loaded or the zoom changes and lets the mouse drag out
	''' a selection; 2 only repaints the analysis and overlay on a click.
	''' </summary>
	Dim WorkState As Short
	Dim Bmp1 As Bitmap
	Dim BmpStore As Bitmap
	Dim Bmp2 As Bitmap
	Dim BmpStore2 As Bitmap
	Dim ImgAnalyse As New obriroImageAnalysing
	''' <summary>
	''' Selection in image pixels, worked out from the m-prefixed display coordinates on mouse
	''' release and passed to SetRegion.
	''' </summary>
	Dim RectX1, RectX2, RectY1, RectY2 As Short
	''' <summary>
	''' Selection in display pixels at the current zoom, drawn by Draw_Hani.
	''' </summary>
	Dim mRectX1, mRectX2, mRectY1, mRectY2 As Short
	Dim SelectX1, SelectX2, SelectY1, SelectY2 As Short
	Dim g2 As Graphics
	''' <summary>
	''' MouseClicked is true while a drag is in progress; CirclePlaced lets Paint redraw the
	''' selection overlay; ColorPick set to true stops a click from starting a new selection.
	''' </summary>
	Dim MouseClicked, ColorPick, CirclePlaced As Boolean
    Dim tmpFileName As String
	Dim Hantei(,) As Boolean
	Dim Xpos, Ypos As Integer
	
	Dim statusBar1 As New StatusBar
	Dim message1 As New StatusBarPanel
	Dim zahyou_Panel As New StatusBarPanel
	Dim panel2 As New StatusBarPanel
	Dim blobNum As Short
    Dim XX(5000), YY(5000), BlobR(5000), BlobProp(5000), BlobAngle(5000) As Single
    Dim StopIt(5000), RedBlob(5000) As Boolean
    Dim GuideX(100), GuideY(100) As Single
    Dim GuideMoveX(5000), GuideMoveY(5000) As Single
    Dim tmpGuideNum As Short
    Dim GuideHenkan(100) As Short
	Dim NumGuides As Short
	Dim tmpXX, tmpYY As Short
    Dim numB2 As Short
    Dim Totalnum As Short
    Dim aa As Short = 57
    Dim l As Short
	Dim tmpJusinX(), tmpJusinY() As Short
	Dim tmpSg(), tmpSg2(), tmpSgAngle() As Single
	Dim tmpArea() As Integer
	Dim tmpTotalMissIT() As Boolean
	
	Public Sub New()
		MyBase.New()
		
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		
	End Sub
	
	''' <summary>
	''' Draws the selection as a red rectangle with its inscribed ellipse straight onto the control;
	''' a repaint wipes this drawing, so callers call it again after each Refresh.
	''' </summary>
	Private Sub Draw_Hani()
		
		Dim g As Graphics = Picture1.CreateGraphics
		Dim pen1 As New Pen(Color.Red)
		pen1.Width = 1
        g.DrawRectangle(pen1, mRectX1, mRectY1, mRectX2 - mRectX1, mRectY2 - mRectY1)
        g.DrawEllipse(pen1, mRectX1, mRectY1, mRectX2 - mRectX1, mRectY2 - mRectY1)
        pen1.Dispose()
        g.Dispose()
		
	End Sub
	''' <summary>
	''' Draws the SelectX/SelectY rectangle in blue in the same way as Draw_Hani.
	''' </summary>
	Private Sub Draw_Hani2()
		
		Dim g As Graphics = Picture1.CreateGraphics
		Dim pen1 As New Pen(Color.Blue)
		pen1.Width = 1
        g.DrawRectangle(pen1, SelectX1, SelectY1, SelectX2 - SelectX1, SelectY2 - SelectY1)
		
	End Sub
	
	''' <summary>
	''' Ends a drag: clamps the corner to the picture and to the start point, then divides by the
	''' zoom to get image coordinates, e.g. at zoom 1.5 a display X of 300 becomes 200.
	''' </summary>
	Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		
		Select Case WorkState
			Case 1
				If MouseClicked = True Then
                    mRectX2 = X
                    mRectY2 = Y
                    ' The bottom-right corner is kept inside the picture only here on release;
                    ' during the drag only the start-point check applies.
                    If mRectX2 >= Picture1.Width Then
                        mRectX2 = Picture1.Width - 1
                    End If
                    If mRectY2 >= Picture1.Height Then
                        mRectY2 = Picture1.Height - 1
                    End If
                    If mRectX2 < mRectX1 Then mRectX2 = mRectX1
                    If mRectY2 < mRectY1 Then mRectY2 = mRectY1
                    RectX1 = CShort(mRectX1 / Bairitu)
                    RectX2 = CShort(mRectX2 / Bairitu)
                    RectY1 = CShort(mRectY1 / Bairitu)
                    RectY2 = CShort(mRectY2 / Bairitu)
                    MouseClicked = False
                    ' Allows Paint to redraw the overlay from now on, so the selection survives
                    ' repaints.
                    CirclePlaced = True
                End If

            Case 2
        End Select

    End Sub

    ''' <summary>
    ''' While dragging, moves the opposite corner, repaints the picture to clear the old outline,
    ''' draws the new one and shows the cursor position in the coordinate panel.
    ''' </summary>
    Private Sub Picture1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseMove

        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        Select Case WorkState
            Case 1
                If MouseClicked = True Then
                    mRectX2 = CShort(X)
                    mRectY2 = CShort(Y)

                    If mRectX2 < mRectX1 Then mRectX2 = mRectX1
                    If mRectY2 < mRectY1 Then mRectY2 = mRectY1
                    Picture1.Refresh()
                    Draw_Hani()
                    zahyou_Panel.Text = CStr(X) & "," & CStr(Y)
                End If
            Case 2
            Case 3
        End Select

    End Sub
	
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown

        Dim tPoint As Point
        ' MouseButtons values are multiples of &H100000, so integer division maps Left (&H100000)
        ' to 1 and Right (&H200000) to 2, which are the VB6 LeftButton and RightButton constants.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim g As Graphics
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        g = Picture1.CreateGraphics
        If Button = VB6.MouseButtonConstants.RightButton Then
            tPoint.X = CInt(X)
            tPoint.Y = CInt(Y)
            ' English mode shows ContextMenu2 and Japanese mode shows ContextMenu1.
            If LangMode = 1 Then
                ContextMenu2.Show(Picture1, tPoint)
            Else
                ContextMenu1.Show(Picture1, tPoint)
            End If
            g.Dispose()
            Exit Sub
        End If

        Select Case WorkState
            Case 1
                ' A new press hides the old overlay until the next release marks a selection
                ' again.
                CirclePlaced = False

                If ColorPick = False Then
                    MouseClicked = True
                    mRectX1 = X
                    mRectY1 = Y
                End If
            Case 2
                ImgAnalyse.Refresh(g)
                Draw_Hani()
            Case 3
        End Select
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Lets the analyser draw the image at the current zoom, then draws the selection on top once
    ''' an image is loaded and a selection exists.
    ''' </summary>
    Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        If DoNotDraw = False Then
            ImgAnalyse.DrawPicture(e, Bairitu)

        End If
        If AfterLoad = True Then
            If CirclePlaced = True Then
                Draw_Hani()
            End If
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Opens an image, keeps one bitmap for analysis (BmpStore) and one for display (Bmp1), resets
    ''' zoom to 1, resizes the picture to the image and enters selection mode.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        AfterLoad = False
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            tmpFileName = OpenFileDialog1.FileName
            Dim oldStore As Bitmap = BmpStore, oldBmp1 As Bitmap = Bmp1
            Try
                BmpStore = CType(Image.FromFile(tmpFileName), Bitmap)
                Bmp1 = New Bitmap(tmpFileName)
            Catch
                If LangMode = 1 Then
                    MsgBox("This file is unsupported.")
                Else
                    MsgBox("読み込めない画像形式です")
                End If
                Exit Sub
            End Try

            ' The original size is saved so each zoom change can resize the picture from it.
            DefHeight = CShort(BmpStore.Height)
            DefWidth = CShort(BmpStore.Width)

            Picture1.Image = Bmp1
            ' The previous file's bitmaps are let go once the new ones are in place.
            If oldBmp1 IsNot Nothing Then oldStore.Dispose() : oldBmp1.Dispose()
            Bairitu = 1

            Picture1.Width = CInt(DefWidth * Bairitu)
            Picture1.Height = CInt(DefHeight * Bairitu)
            ImgAnalyse.Load(BmpStore)
            If LangMode = 1 Then
                message1.Text = "Selct recognized area and color."
            Else
                message1.Text = "認識範囲とカラーを選択してください。"
            End If
            AfterLoad = True
            ColorPick = False
            WorkState = 1
            ' Calls the resize handler directly so the layout is rebuilt around the new picture
            ' size.
            Call Form1_Resize(sender, e)
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Rescales the display selection from the old zoom to the new one and resizes the picture,
    ''' e.g. going from zoom 2 to zoom 1 turns mRectX1 100 into 50; the image-coordinate selection
    ''' is unchanged.
    ''' </summary>
    Private Sub PicTransfer()
        mRectX1 = CShort(mRectX1 * (Bairitu / Bairitu2))
        mRectY1 = CShort(mRectY1 * (Bairitu / Bairitu2))
        mRectX2 = CShort(mRectX2 * (Bairitu / Bairitu2))
        mRectY2 = CShort(mRectY2 * (Bairitu / Bairitu2))
        Picture1.Width = CInt(DefWidth * Bairitu)
        Picture1.Height = CInt(DefHeight * Bairitu)

    End Sub

    ''' <summary>
    ''' Reads the language from the second line of language.ini beside the executable, then restores
    ''' window geometry and analysis parameters through RegRead.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim StartPath As String = Application.StartupPath 'スタートパス（で、いいんだっけ？）を取り出して。
        Try
            '読み込んでみて、
            Dim objReader As New System.IO.StreamReader(StartPath & "\language.ini", System.Text.Encoding.Default)
            Dim strLINE As String = objReader.ReadLine
            strLINE = objReader.ReadLine
            objReader.Close()
            objReader = Nothing
            ' Any failure, such as a missing file, too few lines or a non-numeric value, ends in
            ' the Catch and leaves English as the language.
            LangMode = CType(strLINE, Short)
        Catch
            LangMode = 1
        End Try
        If LangMode = 2 Then Call LangChange()

        '        この下は好きに変えてください。
        v = 0 '初期設定設定　デフォルト値設定

        Me.Left = 0
        Me.Top = 0

        Me.Width = CInt(RegRead("WindowWidth"))
        ' Widths or heights under 300 count as unset and are replaced with 800 by 580.
        If Me.Width < 300 Then Me.Width = 800
        Me.Height = CInt(RegRead("WindowHeight"))
        If Me.Height < 300 Then Me.Height = 580

        ' Positions outside 1..1000 put the window at the screen edge.
        If CInt(RegRead("Top")) < 1 Or CInt(RegRead("Top")) > 1000 Then
            Me.Top = 0
        Else
            Me.Top = CInt(RegRead("Top"))
        End If
        If CInt(RegRead("Left")) < 1 Or CInt(RegRead("Left")) > 1000 Then
            Me.Left = 0
        Else
            Me.Left = CInt(RegRead("Left"))
        End If


        ' A stored value read back as "0" is replaced by the built-in default: tolerance 15, area
        ' 10 to 200, axis ratio 1.8, distance 5, area ratio 1.6.
        TextBox5.Text = RegRead("Tole")
        If TextBox5.Text = "0" Then TextBox5.Text = CStr(15)
        maxText.Text = RegRead("MaxBlob")
        If maxText.Text = "0" Then maxText.Text = CStr(200)
        minText.Text = RegRead("MinBlob")
        If minText.Text = "0" Then minText.Text = CStr(10)
        TextBox9.Text = RegRead("DiameterProportion")
        If TextBox9.Text = "0" Then TextBox9.Text = CStr(1.8)
        TextBox4.Text = RegRead("Distance")
        If TextBox4.Text = "0" Then TextBox4.Text = CStr(5)
        TextBox6.Text = RegRead("AreaProportion")
        If TextBox6.Text = "0" Then TextBox6.Text = CStr(1.6)

        Bairitu = 1

        Call CreateMyStatusBar()
        Call GridText()

    End Sub

    ''' <summary>
    ''' Replaces the captions with their Japanese texts; only called when LangMode is 2.
    ''' </summary>
    Private Sub LangChange()
        Label1.Text = "単独コロニー数"
        Label3.Text = "色取得パレット"
        TabControl1.TabPages(0).Text = "認識"
        TabControl1.TabPages(1).Text = "コロニーデータ"
        GroupBox3.Text = "絞り込み"

        Label4.Text = "長径：短径"
        Button1.Text = "カウント"
        Button4.Text = "エクセル出力"
        Button3.Text = "読み込み"
        Button2.Text = "色分け"

        Label5.Text = "面積上限"
        Label6.Text = "面積下限"
        Label7.Text = "コロニー間距離"
        Label8.Text = "楕円、コロニーの面積比"

        Label10.Text = "最新バージョンはこちら。"
        LinkLabel1.Text = "http://melveto.example/"
        Label12.Text = "密集コロニー概数"
        Label11.Text = "コロニー総数"


    End Sub

    ''' <summary>
    ''' Fills the space to the right of the tab control with the group box and its picture box, and
    ''' fits the grid to its tab.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        GroupBox1.Width = Me.Width - TabControl1.Width - 10
        PictureBox1.Height = GroupBox1.Height - 14
        PictureBox1.Width = GroupBox1.Width - 10
        Grid1.Height = TabPage2.Height - 55

    End Sub

    ''' <summary>
    ''' Stores the same settings Form1_Load reads, under the same keys, when the form closes.
    ''' </summary>
    Private Sub Form1_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        RegWrite("MaxBlob", maxText.Text)
        RegWrite("MinBlob", minText.Text)
        RegWrite("Tole", TextBox5.Text)
        RegWrite("Left", CStr(Me.Left))
        RegWrite("Top", CStr(Me.Top))

        RegWrite("DiameterProportion", TextBox9.Text)
        RegWrite("Distance", TextBox4.Text)
        RegWrite("AreaProportion", TextBox6.Text)
        RegWrite("WindowWidth", CStr(Me.Width))
        RegWrite("WindowHeight", CStr(Me.Height))

    End Sub


    ''' <summary>
    ''' Builds the status bar in code with three panels: a message panel that fills the free width,
    ''' the coordinate panel used during dragging, and the date.
    ''' </summary>
    Public Sub CreateMyStatusBar()
        ' 見やすくするため 3Dにします
        message1.BorderStyle = StatusBarPanelBorderStyle.Sunken
        ' 文字列を設定します
        If LangMode = 1 Then
            message1.Text = "Click LOAD button and select your image."
        Else
            message1.Text = "画像を読み込んでください。"

        End If

        ' 横幅を自動設定にします
        message1.AutoSize = StatusBarPanelAutoSize.Spring

        ' 見やすくするため 3Dにします
        panel2.BorderStyle = StatusBarPanelBorderStyle.Raised
        panel2.ToolTipText = DateTime.Now.ToShortTimeString
        ' 文字列を設定します
        panel2.Text = DateTime.Today.ToLongDateString()
        ' 横幅を自動設定にします
        panel2.AutoSize = StatusBarPanelAutoSize.Contents


        ' ShowPanels プロパティを True にして パネルを有効に
        statusBar1.ShowPanels = True

        ' StatusBar にパネルを追加します
        statusBar1.Panels.Add(message1)
        statusBar1.Panels.Add(zahyou_Panel)
        statusBar1.Panels.Add(panel2)

        ' メニューに StatusBar を追加
        Me.Controls.Add(statusBar1)

    End Sub 'CreateMyStatusBar


    ''' <summary>
    ''' Sets the four column widths and writes the header row of the results grid; row 0 stays the
    ''' header and the data starts at row 1.
    ''' </summary>
    Private Sub GridText()
        Grid1.set_ColWidth(0, 0, 500)
        Grid1.set_ColWidth(1, 0, 650)
        Grid1.set_ColWidth(2, 0, 650)
        Grid1.set_ColWidth(3, 0, 750)
        Grid1.Row = 0
        Grid1.Text = "No."
        Grid1.Col = 1
        Grid1.Text = " x-co."
        Grid1.Col = 2
        Grid1.Text = " y-co."
        Grid1.Col = 3
        Grid1.Text = "area"

    End Sub
    ''' <summary>
    ''' Reads the filter parameters from the text boxes, runs the blob count, applies the size,
    ''' shape, distance and area-ratio filters in that order, paints the result and lists each kept
    ''' colony in the grid.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim g As Graphics = Picture1.CreateGraphics
        ImgAnalyse.DiameterProportion = CType(TextBox9.Text, Single)
        ImgAnalyse.Distance = CType(TextBox4.Text, Single)
        ImgAnalyse.AreaProportion = CType(TextBox6.Text, Single)
        ImgAnalyse.AreaMin = CType(minText.Text, Short)
        ImgAnalyse.AreaMax = CType(maxText.Text, Short)
        Dim tmpSmallBlob As Short
        tmpSmallBlob = ImgAnalyse.CountBlob2()
        ' A count of zero stops here, before any filtering or change to the grid.
        If tmpSmallBlob = 0 Then
            If LangMode = 1 Then
                MsgBox("No clonies were found.")
            Else
                MsgBox("認識できません")
            End If
            Exit Sub
        End If
        ImgAnalyse.Load(BmpStore)

        ImgAnalyse.SelectSize()
        ImgAnalyse.SelectShape()
        ImgAnalyse.SelectDistance()
        ImgAnalyse.SelectAreaProp()
        ImgAnalyse.PaintRegion(1)
        ImgAnalyse.Refresh(g)
        TextBox1.Text = CStr(CInt(ImgAnalyse.GetAverage))
        ' These arrays are sized from the count but are then replaced by the arrays the analyser
        ' returns, which are indexed from 1.
        Dim JusinX(tmpSmallBlob) As Integer
        Dim JusinY(tmpSmallBlob) As Integer
        Dim AreaData(tmpSmallBlob) As Integer
        Dim MissIt(tmpSmallBlob) As Boolean
        JusinX = ImgAnalyse.JusinX_return
        JusinY = ImgAnalyse.JusinY_return
        AreaData = ImgAnalyse.Area_return
        MissIt = ImgAnalyse.MissIt_return
        TextBox3.Text = CStr(ImgAnalyse.FinalNumberColonyCounter)
        ' TextBox1 ends up holding numInit2_return, and TextBox2 adds it to the final count shown
        ' in TextBox3.
        TextBox1.Text = CStr(ImgAnalyse.numInit2_return)
        TextBox2.Text = CStr(Val(TextBox3.Text) + Val(TextBox1.Text))


        k = 0
        ' One extra row for the header.
        Grid1.Rows = ImgAnalyse.FinalNumber + 1

        ' Colonies flagged in MissIt are skipped and k packs the kept ones into consecutive rows,
        ' so grid numbering differs from blob indexes, e.g. blobs 1, 3, 4 kept become rows 1, 2,
        ' 3.
        For i = 1 To tmpSmallBlob

            If MissIt(i) = False Then
                Grid1.Row = k + 1
                Grid1.Col = 0
                Grid1.Text = CStr(k + 1)
                Grid1.Col = 1
                Grid1.Text = CStr(JusinX(i))
                Grid1.Col = 2
                Grid1.Text = CStr(JusinY(i))
                Grid1.Col = 3
                Grid1.Text = CStr(AreaData(i))
                k = k + 1
            End If
        Next
        Picture1.Refresh()
        Draw_Hani()
        Exit Sub
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If CheckBox1.Checked = True Then
            DoNotDraw2 = True
            Picture1.Refresh()
        Else
            DoNotDraw2 = False
        End If
    End Sub

    ''' <summary>
    ''' The zoom menu items set the factor (1, 1.5, 2, 3, 0.75, 0.5), rescale the selection and
    ''' return to selection mode.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Bairitu2 = Bairitu
        Bairitu = 1
        Call PicTransfer()
        WorkState = 1

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Bairitu2 = Bairitu
        Bairitu = 1.5
        Call PicTransfer()
        WorkState = 1

    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Bairitu2 = Bairitu
        Bairitu = 2
        Call PicTransfer()
        WorkState = 1

    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Bairitu2 = Bairitu
        Bairitu = 3
        Call PicTransfer()
        WorkState = 1

    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Bairitu2 = Bairitu
        Bairitu = 0.75
        Call PicTransfer()
        WorkState = 1
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Bairitu2 = Bairitu
        Bairitu = 0.5
        Call PicTransfer()
        WorkState = 1

    End Sub

    ''' <summary>
    ''' While the left button is held over the palette, the panel takes the colour from
    ''' GetMouseMoveColr, converted from OLE colour format.
    ''' </summary>
    Private Sub Panel1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        If Button <> VB6.MouseButtonConstants.LeftButton Then Exit Sub

        Panel1.BackColor = System.Drawing.ColorTranslator.FromOle(GetMouseMoveColr(Handle.ToInt32))
    End Sub

    ''' <summary>
    ''' On release, splits the picked colour into channels and sets each channel's upper and lower
    ''' bound to the value plus or minus the tolerance, clamped to 0..255.
    ''' </summary>
    Private Sub Panel1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim R, G, B, Toleran As Short
        If Button <> VB6.MouseButtonConstants.LeftButton Then Exit Sub

        Dim Tmp As Integer = Panel1.BackColor.ToArgb

        ' The masks drop the alpha byte, e.g. colour (200,100,50) gives R=200, G=100, B=50, and
        ' with tolerance 15 red becomes 215 down to 185.
        R = CType((Tmp And &HFF0000) / &H10000, Short)
        G = CType((Tmp And &HFF00&) / &H100, Short)
        B = CType(Tmp And &HFF, Short)
        Label9.Text = CStr(R) & "," & CStr(G) & "," & CStr(B)
        Toleran = CInt(TextBox5.Text)
        Red1.Text = CStr(R + Toleran)
        If CType(Red1.Text, Short) > 255 Then Red1.Text = "255"
        Red2.Text = CStr(R - Toleran)
        If CType(Red2.Text, Short) < 0 Then Red2.Text = "0"

        Green1.Text = CStr(G + Toleran)
        If CType(Green1.Text, Short) > 255 Then Green1.Text = "255"
        Green2.Text = CStr(G - Toleran)
        If CType(Green2.Text, Short) < 0 Then Green2.Text = "0"

        Blue1.Text = CStr(B + Toleran)
        If CType(Blue1.Text, Short) > 255 Then Blue1.Text = "255"

        Blue2.Text = CStr(B - Toleran)
        If CType(Blue2.Text, Short) < 0 Then Blue2.Text = "0"

    End Sub

    ''' <summary>
    ''' Creates a workbook through Excel automation with just the header row, saves it under a
    ''' date-time name beside the executable, then appends the grid rows through the Jet OLE DB
    ''' provider.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim StartPath As String = Application.StartupPath
        Dim excel As Excel.Application
        Dim book As Excel.Workbook
        Dim sheet As Excel.Worksheet
        ' Excel processes that run before the export, the user's own among them, are left running.
        Dim oWMI As Object = GetObject("winmgmts:{impersonationLevel=impersonate}")
        Dim oldExcel As New ArrayList
        For Each oProc As Object In oWMI.ExecQuery("select * from Win32_Process where Name='excel.exe'")
            oldExcel.Add(oProc.ProcessId)
        Next

        Try
            ' Excelオブジェクトを生成します
            excel = CreateObject("Excel.Application")

            ' Book作成
            book = excel.Workbooks.Add
            '新しいBook作成　Sheet1が出来る
            sheet = book.Worksheets(1)
            ' 画面更新の無効化
            sheet.Application.ScreenUpdating = False
            ' 非表示
            sheet.Application.Visible = False
        Catch
            If LangMode = 1 Then
                MsgBox("Please comfirm Excel is installed.")
            Else
                MsgBox("エクセルがインストール済みか確認してください。")
            End If
            Exit Sub
        End Try


        ' These header texts become the field names that the recordset below addresses, so the two
        ' must match.
        sheet.Cells(1, 1) = "#"
        sheet.Cells(1, 2) = "x-coordinate"
        sheet.Cells(1, 3) = "y-coordinate"
        sheet.Cells(1, 4) = "area"
        Dim mDay As String = Day_folder()
        Dim mTime As String = Time_Folder()

        Dim mFileName As String = StartPath & "\" & mDay & "-" & mTime & ".xls"

        ' The workbook is saved and closed first so the Jet connection can open the file as a
        ' database.
        sheet.SaveAs(mFileName)
        excel.Workbooks.Close()
        excel.Quit()

        sheet = Nothing
        book = Nothing
        excel = Nothing

        Dim cn As Connection

        cn = New ADODB.Connection
        cn.Provider = "Microsoft.Jet.OLEDB.4.0"
        '「Extended Properties」を 「Excel 8.0」にセット
        cn.Properties("Extended Properties").Value = "Excel 8.0"
        cn.Properties("Data Source").Value = mFileName

        cn.Open()


        Dim rs As New Recordset
        With rs
            .Source = "Sheet1$"
            '実際にはシート名は「Sheet1$」
            .ActiveConnection = cn
            .CursorType = CursorTypeEnum.adOpenDynamic
            .LockType = LockTypeEnum.adLockOptimistic
            .Open()
        End With

        'Gridの行数を取得
        Dim Grid_i As Integer = Grid1.Rows
        ' Starts at 1 to skip the grid's header row; each grid row becomes one appended record.
        For i = 1 To Grid_i - 1
            Grid1.Row = i
            With rs
                .AddNew()
                Grid1.Col = 0
                .Fields("#").Value = Grid1.Text
                Grid1.Col = 1
                .Fields("x-coordinate").Value = Grid1.Text
                Grid1.Col = 2
                .Fields("y-coordinate").Value = Grid1.Text
                Grid1.Col = 3
                .Fields("area").Value = Grid1.Text
                .Update()
                .MoveLast()
            End With

        Next

        rs.Close()


        '接続を閉じる
        cn.Close()

        ' Ends every excel.exe whose process id was not in the snapshot taken before the export.
        Dim oProcs As Object = oWMI.ExecQuery("select * from Win32_Process where Name='excel.exe'")
        For Each oProc As Object In oProcs
            If Not oldExcel.Contains(oProc.ProcessId) Then oProc.Terminate()
        Next

        If LangMode = 1 Then
            MsgBox("excel file was created.")
        Else
            MsgBox("エクセルファイルが作成されました。")
        End If

    End Sub

    ''' <summary>
    ''' Passes the image-coordinate selection and the colour bounds (red, blue, green, each upper
    ''' then lower) to the analyser and repaints the result.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim g As Graphics = Picture1.CreateGraphics
        ' Refresh paints at once, so the overlay is held back during that paint and drawn
        ' afterwards by Draw_Hani.
        CirclePlaced = False
        ImgAnalyse.SetRegion(RectX1, RectX2, RectY1, RectY2)
        ImgAnalyse.ColorSelect(CType(Red1.Text, Short), CType(Red2.Text, Short), CType(Blue1.Text, Short), CType(Blue2.Text, Short), CType(Green1.Text, Short), CType(Green2.Text, Short))
        ImgAnalyse.Refresh(g)
        Picture1.Refresh()
        CirclePlaced = True
        Picture1.Visible = True
        Draw_Hani()
    End Sub


    ''' <summary>
    ''' Opens the English or the Japanese page in the default browser according to the language.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        LinkLabel1.LinkVisited = True
        If LangMode = 1 Then
            '指定した URL をシステムで既定に設定されている Web ブラウザで開く
            System.Diagnostics.Process.Start("http://melveto.example/en/")
        Else
            System.Diagnostics.Process.Start("http://melveto.example/")
        End If
    End Sub

    ''' <summary>
    ''' These handlers repeat the six zoom levels by calling the matching zoom handler.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        MenuItem4_Click(sender, e)
    End Sub

	Private Sub MenuItem12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem12.Click
		MenuItem2_Click(sender, e)
	End Sub
	
	Private Sub MenuItem13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem13.Click
		MenuItem5_Click(sender, e)
	End Sub

	Private Sub MenuItem14_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem14.Click
		MenuItem6_Click(sender, e)
	End Sub

	Private Sub MenuItem15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem15.Click
		MenuItem7_Click(sender, e)
	End Sub
	
	Private Sub MenuItem16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItem16.Click
		MenuItem8_Click(sender, e)
	End Sub

    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

    End Sub
End Class
