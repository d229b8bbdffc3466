' Counts roughly elliptical colored regions in a bitmap and keeps a running total across several
' detection passes. A pass runs ColorSelect to mark in-range pixels inside the elliptical area set
' by SetRegion, and CountBlob2 to label connected pixels into groups. SelectSize, SelectShape,
' SelectDistance and SelectAreaProp then only set missIt flags, and PaintRegion draws the groups
' that are left. FinalNumber or FinalNumberColonyCounter numbers the kept groups, after which
' TotalAreaBlotting and AddBlobData copy them into the ttlPixel map and the ttl arrays, where
' SelectDistance2, ReverseBlob and MakeBlob later read or edit them. Load must run before
' TotalInitialize and ColorSelect, and every scan loop shares the i and k fields.
Option Strict Off
Option Explicit On
''' <summary>
''' Per-pass group arrays are re-dimensioned to numB + 1 slots by CountBlob2 and SelectShape, with
''' slot 0 unused, while the ttl arrays keep a fixed 5001 slots filled from index 0 up to ttlNumB −
''' 1.
''' </summary>
Public Class obriroImageAnalysing

    ''' <summary>
    ''' ColorSelect, PaintRegion and Ellipse draw on this copy; ColorSelect replaces it with a fresh
    ''' copy of StoredBMP2, and Reload replaces it with a copy of StoredBMP.
    ''' </summary>
    Private tmpBMP As Bitmap		'解析用の作業領域
    ''' <summary>
    ''' Set only by Load2, and read by Reload and InitImage.
    ''' </summary>
    Private StoredBMP As Bitmap		'処理実行前の原画を退避する領域
    ''' <summary>
    ''' Set by Load; each ColorSelect pass starts again from this image, so earlier markings never
    ''' feed into a new filter run.
    ''' </summary>
    Private StoredBMP2 As Bitmap
    ''' <summary>
    ''' i and k are fields, not locals: most scan loops in the class, BMPlines included, write
    ''' them, so a loop that calls Ellipse counts with a local of its own.
    ''' </summary>
    Private i As Short				'X座標
    Private k As Short				'Y座標
    ''' <summary>
    ''' BMPlines divides every coordinate by this value, while Ellipse multiplies by it before
    ''' calling BMPlines, so with the value 1 neither step moves a point.
    ''' </summary>
    Private Bairitu As Short = 1	'拡大率
    ''' <summary>
    ''' Indexed one past the pixel: Hantei(i, k) describes pixel (i − 1, k − 1), so row 0 and column
    ''' 0 stay False and give the labeling scan a blank border to look back into.
    ''' </summary>
    Private Hantei(,) As Boolean	'判定結果配列
    Private RectX1 As Short			'探索範囲の左上点X座標
    Private RectX2 As Short			'探索範囲の右下点X座標
    Private RectY1 As Short			'探索範囲の左上点Y座標
    Private RectY2 As Short			'探索範囲の右下点Y座標
    ''' <summary>
    ''' Number of labels handed out by CountBlob2; per-group arrays use indices 1 to numB, and label
    ''' 0 means an unlabeled pixel.
    ''' </summary>
    Private numB As Short			'ピクセルグループの総数
    Private AreaProp As Single		'面積比率
    Private DiameterProp As Single	'直径比率
    Private Kyori As Single			'抽出する点間の距離
    Private minArea As Short        '抽出する面積の最小値
    Private maxArea As Short        '抽出する面積の最大値

    ''' <summary>
    ''' Maps each label to the representative label of its merged group; CountBlob2 merges by
    ''' rewriting entries, and its merge loop stops at the first zero entry, so labels must stay
    ''' below 10001.
    ''' </summary>
    Private Group(10000) As Short	'連結グループ配列
    ''' <summary>
    ''' Gives each kept group a sequence number 1 to numInit, keyed by representative label;
    ''' TotalAreaBlotting reads it.
    ''' </summary>
    Private Group2() As Short		'再採番先連結グループ配列
    Private Fuchi(,) As Boolean		'この点が辺縁部なのか
    ''' <summary>
    ''' Holds the label a pixel got when first scanned, before any merging, so readers always pass
    ''' it through Group to reach the group.
    ''' </summary>
    Private Pixel2(,) As Short		'連結グループ配列ビットマップ
    Private Count_Area() As Integer	'面積計数用配列
    Private Count_Fuchi() As Integer '辺縁部面積計数用配列
    Private JusinX() As Integer		'X座標重心
    Private JusinY() As Integer		'Y座標重心
    ''' <summary>
    ''' The Select filters only ever set entries to True within a pass; the ReDim in CountBlob2
    ''' clears them for the next pass.
    ''' </summary>
    Private missIt() As Boolean		'検出しない点かどうか
    Private SigmaX() As Single		'重心からの分散
    Private SigmaY() As Single		'同上
    Private SigmaXY() As Single		'同上
    Private SigmaXX() As Single		'同上
    Private SigmaYY() As Single		'同上
    ''' <summary>
    ''' Full length of the major axis, from SelectShape; SgHeight is the minor axis and SgAngle is
    ''' in radians.
    ''' </summary>
    Private SgWidth() As Single		'長径
    Private SgHeight() As Single	'短径
    Private SgAngle() As Single		'傾き角度

    ''' <summary>
    ''' The ttl arrays are appended at index ttlNumB by AddBlobData and MakeBlob, and the entry at
    ''' index n − 1 is the one numbered n in ttlPixel.
    ''' </summary>
    Private ttlCount_Area(5000) As Integer	 '累積面積計数用配列
    Private ttlCount_Fuchi(5000) As Integer  '累積辺縁部面積計数用配列
    Private ttlSgWidth(5000) As Single		 '累積長径
    Private ttlSgHeight(5000) As Single		 '累積短径
    Private ttlSgAngle(5000) As Single		 '累積傾き角度
    Private ttlJusinX(5000) As Short		 '累積X座標重心
    Private ttlJusinY(5000) As Short		 '累積Y座標重心
    ''' <summary>
    ''' For each pixel, the 1-based number of the accumulated entry covering it, or 0 if there is
    ''' none; TotalInitialize sizes it to the image.
    ''' </summary>
    Private ttlPixel(,) As Short			 '累積連結グループ配列
    ''' <summary>
    ''' Toggled by ReverseBlob; entries set to True are skipped by DrawEllipse, the count in
    ''' MakeBlob and FileOutput1.
    ''' </summary>
    Private ttlmissIt(5000) As Boolean		 '累積非検出判定配列
    Private ttlNumB As Short				 '累積断片数
    Private ttlNumInit As Short				 '累積合計数

    Private AvgArea As Single	 '平均面積
    Private numInit As Short	 '現規定平均での検出数
    ''' <summary>
    ''' Offset added to this pass's numbers so that ttlPixel numbers continue from earlier passes;
    ''' it matches ttlNumB as long as every pass that calls TotalAreaBlotting also calls
    ''' AddBlobData.
    ''' </summary>
    Private numInitBefore As Short '過去の検出数 
    ''' <summary>
    ''' Estimated count of average-sized groups hidden inside excluded large groups; set by
    ''' FinalNumberColonyCounter.
    ''' </summary>
    Private numInit2 As Short		 '現規定平均での各検出面積/平均面積検出数

    Public ReadOnly Property InitImage() As Bitmap  '初画像
        Get
            Return (StoredBMP)
        End Get
    End Property

    ''' <summary>
    ''' Returns a 1-based entry number, so a nonzero value can be passed straight to ReverseBlob,
    ''' ClickedCenterX or ClickedCenterY.
    ''' </summary>
    Public ReadOnly Property ttlPixel_return(ByVal x1 As Short, ByVal y1 As Short) As Short   '累積ピクセルグループ配列
        Get
            Return (ttlPixel(x1, y1))
        End Get
    End Property

    Public ReadOnly Property InitImage2() As Bitmap  '初画像2
        Get
            Return (StoredBMP2)
        End Get
    End Property

    Public ReadOnly Property ToTalnumInit_return() As Short '累積合計数
        Get
            Return (ttlNumInit)
        End Get
    End Property

    Public ReadOnly Property numB_return() As Short  'ピクセルグループ総数
        Get
            Return (numB)
        End Get
    End Property

    ''' <summary>
    ''' Returns the field's array itself, so the caller sees later changes, and slot 0 is unused.
    ''' </summary>
    Public ReadOnly Property JusinX_return() As Integer() 'X座標配列
        Get
            Return (JusinX)
        End Get
    End Property
    Public ReadOnly Property JusinY_return() As Integer() 'Y座標配列
        Get
            Return (JusinY)
        End Get
    End Property
    Public ReadOnly Property TotalSgWidth_return() As Single() '累積長径
        Get
            Return (ttlSgWidth)
        End Get
    End Property
    Public ReadOnly Property TotalSgHeight_return() As Single() '累積短径
        Get
            Return (ttlSgHeight)
        End Get
    End Property
    Public ReadOnly Property TotalSgAngle_return() As Single() '累積傾き角度
        Get
            Return (ttlSgAngle)
        End Get
    End Property
    Public ReadOnly Property Area_return() As Integer() '面積
        Get
            Return (Count_Area)
        End Get
    End Property
    Public ReadOnly Property MissIt_return() As Boolean() '検出点判定配列
        Get
            Return (missIt)
        End Get
    End Property
    Public ReadOnly Property numInit2_return() As Short  '各面積/平均面積コロニー検出数
        Get
            Return (numInit2)
        End Get
    End Property
    ''' <summary>
    ''' Read by SelectAreaProp as the factor applied to a group's pixel count.
    ''' </summary>
    Public WriteOnly Property AreaProportion() As Single    '面積比
        Set(ByVal Value As Single)
            AreaProp = Value
        End Set
    End Property
    ''' <summary>
    ''' Read by SelectShape as the largest allowed ratio of major to minor axis.
    ''' </summary>
    Public WriteOnly Property DiameterProportion() As Single '半径比
        Set(ByVal Value As Single)
            DiameterProp = Value
        End Set
    End Property
    ''' <summary>
    ''' Read by SelectDistance as the minimum centroid spacing in pixels.
    ''' </summary>
    Public WriteOnly Property Distance() As Single '距離
        Set(ByVal Value As Single)
            Kyori = Value
        End Set
    End Property
    ''' <summary>
    ''' Read by SelectSize; the range is inclusive, so a group exactly maxArea pixels in size is
    ''' kept.
    ''' </summary>
    Public WriteOnly Property AreaMax() As Short  '最大面積
        Set(ByVal Value As Short)
            maxArea = Value
        End Set
    End Property
    ''' <summary>
    ''' Read by SelectSize, and by FinalNumberColonyCounter to decide which excluded groups count
    ''' toward numInit2.
    ''' </summary>
    Public WriteOnly Property AreaMin() As Short '最小面積
        Set(ByVal Value As Short)
            minArea = Value
        End Set
    End Property

    ''' <summary>
    ''' Must run before TotalInitialize, ColorSelect and any drawing, since all of them read tmpBMP
    ''' or StoredBMP2.
    ''' </summary>
    Sub Load(ByVal Pict As Bitmap) 'サブルーチン処理実行時におけるBMPフォーマットの象
        '入力データ取り込み（処理対象の写真)
        tmpBMP = New Bitmap(Pict)           '処理条件に応じて随時書き換えの可能性がある処理用ビットマップ
        StoredBMP2 = New Bitmap(Pict)       '処理対象のオリジナルについての保存用ビットマップ
    End Sub
    ''' <summary>
    ''' Sizes ttlPixel from tmpBMP, so Load must run first; the ttl value arrays are not cleared,
    ''' because resetting ttlNumB to 0 makes them get overwritten from index 0.
    ''' </summary>
    Sub TotalInitialize()   '累積関連初期化
        ReDim ttlPixel(tmpBMP.Width - 1, tmpBMP.Height - 1)
        ReDim ttlmissIt(5000)
        ttlNumB = 0
        ttlNumInit = 0
        numInitBefore = 0
        numInit = 0
    End Sub
    ''' <summary>
    ''' Supplies the image that Reload restores; Load does not set it.
    ''' </summary>
    Sub Load2(ByVal Pict As Bitmap)      'サブルーチン処理実行時におけるBMPフォーマットの象
        '入力データ取り込み（処理対象の写真)
        StoredBMP = New Bitmap(Pict)       '処理対象のオリジナルについての保存用ビットマップ
    End Sub
    ''' <summary>
    ''' Throws away everything drawn on tmpBMP since the last copy and starts again from the Load2
    ''' image.
    ''' </summary>
    Sub Reload(ByRef graph As Graphics) 'ビットマップ再描画
        tmpBMP = New Bitmap(StoredBMP)
        graph.DrawImage(tmpBMP, New Rectangle(0, 0, tmpBMP.Width, tmpBMP.Height))
    End Sub

    Sub Refresh(ByVal graph As Graphics) 'ビットマップ再描画
        graph.DrawImage(tmpBMP, New Rectangle(0, 0, tmpBMP.Width, tmpBMP.Height))
    End Sub

    ''' <summary>
    ''' Draws the Load image scaled to the size of tmpBMP instead of its own size.
    ''' </summary>
    Sub Refresh2(ByVal graph As Graphics) 'ビットマップ再描画
        graph.DrawImage(StoredBMP2, New Rectangle(0, 0, tmpBMP.Width, tmpBMP.Height))
    End Sub

    ''' <summary>
    ''' Draws a straight segment on tmpBMP, one pixel per step along the longer axis, using the
    ''' field i as the step counter.
    ''' </summary>
    Sub BMPlines(ByVal x1 As Short, ByVal y1 As Short, ByVal x2 As Short, ByVal y2 As Short, ByVal tmpColor1 As Color)

        Dim a As Single		'直線の傾き
        Dim tmpH As Single	'線分上の点のY座標
        Dim tmpW As Single	'線分上の点のX座標
        ' A zero-length segment draws nothing, so Ellipse's single-point calls leave no mark.
        If x1 = x2 And y1 = y2 Then Exit Sub
        ' For a vertical segment a stays 0 and the last branch below handles it without using a.
        If x1 = x2 Then : Else : a = CSng((y2 - y1) / (x2 - x1))
        End If

        ' Only the upper edges are clamped; negative coordinates are skipped pixel by pixel
        ' through the >= 0 tests instead.
        If x1 >= tmpBMP.Width Then : x1 = tmpBMP.Width - 1
        End If
        If x2 >= tmpBMP.Width Then : x2 = tmpBMP.Width - 1
        End If
        If y1 >= tmpBMP.Height Then : y1 = tmpBMP.Height - 1
        End If
        If y2 >= tmpBMP.Height Then : y2 = tmpBMP.Height - 1
        End If

        ' When |a| < 1 the loop steps along x, so each column gets one pixel; steeper lines step
        ' along y to avoid gaps. Example: from (0,0) to (10,3), a = 0.3, which gives 11 pixels
        ' with y = 0.3·i, rounded when passed to SetPixel.
        If x1 < x2 Then
            If Math.Abs(a) < 1 Then
                For i = x1 To x2
                    tmpH = y1 + a * (i - x1)
                    If tmpH >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(i / Bairitu, tmpH / Bairitu, tmpColor1)
                    End If
                Next
            ElseIf y2 > y1 Then
                ' The loop always runs from the smaller y to the larger and starts from the
                ' endpoint with that y.
                For i = y1 To y2
                    tmpW = x1 + (i - y1) / a
                    If tmpW >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(tmpW / Bairitu, i / Bairitu, tmpColor1)
                    End If
                Next
            Else : For i = y2 To y1
                    tmpW = x2 + (i - y2) / a
                    If tmpW >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(tmpW / Bairitu, i / Bairitu, tmpColor1)
                    End If
                Next
            End If
        ElseIf x1 > x2 Then
            If Math.Abs(a) < 1 Then
                For i = x2 To x1
                    tmpH = y2 + a * (i - x2)
                    If tmpH >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(i / Bairitu, tmpH / Bairitu, tmpColor1)
                    End If
                Next
            ElseIf y2 < y1 Then
                For i = y2 To y1
                    tmpW = x2 + (i - y2) / a
                    If tmpW >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(tmpW / Bairitu, i / Bairitu, tmpColor1)
                    End If
                Next
            Else : For i = y1 To y2
                    tmpW = x1 + (i - y1) / a
                    If tmpW >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(tmpW / Bairitu, i / Bairitu, tmpColor1)
                    End If
                Next
            End If

        Else '縦線
            ' Vertical line: x1 is used as it is, not divided by Bairitu.
            If y2 < y1 Then
                For i = y2 To y1
                    If x1 >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(x1, i / Bairitu, tmpColor1)
                    End If
                Next
            Else : For i = y1 To y2
                    If x1 >= 0 And i >= 0 Then
                        tmpBMP.SetPixel(x1, i / Bairitu, tmpColor1)
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' The parameter hides the field of the same name and only scales this on-screen drawing,
    ''' leaving tmpBMP itself unchanged.
    ''' </summary>
    Sub DrawPicture(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal Bairitu As Single)
        e.Graphics.DrawImage(tmpBMP, New Rectangle(0, 0, tmpBMP.Width * Bairitu, tmpBMP.Height * Bairitu))
    End Sub

    Sub SetRegion(ByVal x1 As Short, ByVal x2 As Short, ByVal y1 As Short, ByVal y2 As Short) '検出範囲
        RectX1 = x1
        RectX2 = x2
        RectY1 = y1
        RectY2 = y2
    End Sub
    ''' <summary>
    ''' Rotates an ellipse of semi-axis r and axis ratio h by tt whole degrees about (x0, y0), and
    ''' draws its outline in two alternating colors plus both axes; tt is a table index, so it must
    ''' lie between 0 and 360.
    ''' </summary>
    Sub Ellipse(ByVal x0 As Short, ByVal y0 As Short, ByVal r As Single, ByVal h As Single, ByVal tt As Integer, ByVal Mode As Short) '楕円描画
        'x0 中心座標、y0 中心座標、r 長径、h 短径比、tt 傾き角度
        Dim EX(360) As Single		'作画点X座標計算用変数
        Dim EY(360) As Single		'作画点Y座標計算用変数
        Dim tx As Single		'作画点X座標
        Dim tY As Single		'作画点Y座標
        Dim t2X As Single		'基準点X座標
        Dim t2Y As Single		'基準点Y座標
        Dim cctmp As Short
        Dim tmpLX As Single	 '最上部/最左部のX座標
        Dim tmpLY As Single	 '最上部/最左部のY座標
        Dim tmpRX As Single	 '最下部/最右部のX座標
        Dim tmpRY As Single	 '最下部/最右部のY座標
        Dim tmpX As Single		'選択された点の確認
        Dim tmpY As Single		'選択された点の確認

        If r = 0 Then : Exit Sub '描画するピクセルグループがない場合は
        Else
            ' Table of cosines and sines for each whole degree, using the radians-per-degree
            ' factor.
            For cctmp = 0 To 360
                EX(cctmp) = Math.Cos(cctmp * 0.017453292297721055)
                EY(cctmp) = Math.Sin(cctmp * 0.017453292297721055)
            Next
            Dim tmpW As Single		'長径
            Dim tmpH As Single		'単短径
            tmpW = r		'楕円の開始点を0度（楕円上の点A）とする
            tmpH = r * h
            Dim cc As Short
            ' The extra +14 plus the loop's own +1 steps the angle by 15: 0, 15, …, 345, then 359
            ' + 1 = 360, which skips the +14. This gives 25 points, with the last one closing the
            ' outline on the first.
            For cc = 0 To 360 '点と点の距離は、円周率 * 半径 * 14(度) = 使用点切断差を
                If cc <> 0 Then
                    ' Keeps the previous point so that each segment joins it to the new point.
                    tmpX = tX
                    tmpY = tY
                End If
                t2X = tmpW * EX(cc)
                t2Y = tmpH * EY(cc)
                ' Standard rotation of the unrotated point (t2X, t2Y) by tt degrees, then a shift
                ' to the center.
                tX = x0 + ((t2X * EX(tt)) - (t2Y * EY(tt)))
                tY = y0 + ((t2X * EY(tt)) + (t2Y * EX(tt)))
                Select Case Mode
                    Case 1
                        ' At cc = 0 there is no previous point yet; the call has equal ends, so
                        ' BMPlines draws nothing.
                        If cc = 0 Then
                            BMPlines(tX * Bairitu, tY * Bairitu, tX * Bairitu, tY * Bairitu, Color.Red)
                        Else
                            ' Odd angles (15, 45, …) take one color and even angles (30, 60, …)
                            ' take the other, so neighboring 15° segments alternate.
                            If cc Mod 2 = 1 Then
                                BMPlines(tmpX * Bairitu, tmpY * Bairitu, tX * Bairitu, tY * Bairitu, Color.Blue)
                            Else
                                BMPlines(tmpX * Bairitu, tmpY * Bairitu, tX * Bairitu, tY * Bairitu, Color.Red)
                            End If
                        End If
                    Case 2
                        If cc = 0 Then
                            BMPlines(tX * Bairitu, tY * Bairitu, tX * Bairitu, tY * Bairitu, Color.Olive)
                        Else
                            If cc Mod 2 = 1 Then
                                BMPlines(tmpX * Bairitu, tmpY * Bairitu, tX * Bairitu, tY * Bairitu, Color.GreenYellow)
                            Else
                                BMPlines(tmpX * Bairitu, tmpY * Bairitu, tX * Bairitu, tY * Bairitu, Color.Olive)
                            End If
                        End If
                    ' Mode 3 draws no outline, and the axis blocks below have no case for it
                    ' either.
                    Case 3
                End Select
                If cc <> 360 Then
                    cc = cc + 14
                End If
            Next

            ' Major axis: the line joins the rotated points at 0° and 180°.
            t2X = tmpW * EX(0)
            t2Y = tmpH * EY(0)
            tmpRX = tmpW * EX(180)
            tmpRY = tmpH * EY(180)
            tX = x0 + ((t2X * EX(tt)) - (t2Y * EY(tt)))
            tY = y0 + ((t2X * EY(tt)) + (t2Y * EX(tt)))
            tmpLX = x0 + ((tmpRX * EX(tt)) - (tmpRY * EY(tt)))
            tmpLY = y0 + ((tmpRX * EY(tt)) + (tmpRY * EX(tt)))
            Select Case Mode
                Case 1
                    BMPlines(tmpLX * Bairitu, tmpLY * Bairitu, tX * Bairitu, tY * Bairitu, Color.Red) '長径線
                Case 2
                    BMPlines(tmpLX * Bairitu, tmpLY * Bairitu, tX * Bairitu, tY * Bairitu, Color.GreenYellow) '長径線
            End Select
            ' Minor axis: the line joins the rotated points at 90° and 270°.
            t2X = tmpW * EX(90)
            t2Y = tmpH * EY(90)
            tmpRX = tmpW * EX(270)
            tmpRY = tmpH * EY(270)
            tX = x0 + ((t2X * EX(tt)) - (t2Y * EY(tt)))
            tY = y0 + ((t2X * EY(tt)) + (t2Y * EX(tt)))
            tmpLX = x0 + ((tmpRX * EX(tt)) - (tmpRY * EY(tt)))
            tmpLY = y0 + ((tmpRX * EY(tt)) + (tmpRY * EX(tt)))
            Select Case Mode
                Case 1
                    BMPlines(tmpLX * Bairitu, tmpLY * Bairitu, tX * Bairitu, tY * Bairitu, Color.Red) '短径線
                Case 2
                    BMPlines(tmpLX * Bairitu, tmpLY * Bairitu, tX * Bairitu, tY * Bairitu, Color.GreenYellow) '短径線
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Marks pixels whose red, green and blue all fall strictly between the given limits, but only
    ''' inside the ellipse inscribed in the SetRegion rectangle; results go into Hantei, and
    ''' DarkCyan dots on a fresh tmpBMP.
    ''' </summary>
    Sub ColorSelect(ByVal RedMax As Short, ByVal RedMin As Short, ByVal BlueMax As Short, _
       ByVal BlueMin As Short, ByVal GreenMax As Short, ByVal GreenMin As Short) 'フィルタリング処理
        Dim Blue As Short	'青色
        Dim Green As Short	'緑色
        Dim Red As Short	'赤色

        Dim MainColor As Color	'色情報
        Dim ColumnNo As Integer	'色情報格納変数
        Dim stmpH As Single	'縦の長さ
        Dim stmpW As Single	'横の長さ
        ' Semi-axes of the inscribed ellipse, used with the center below for the inside test.
        stmpW = CSng((RectX2 - RectX1) / 2)
        stmpH = CSng((RectY2 - RectY1) / 2)
        Dim CenterX As Single
        Dim CenterY As Single

        CenterX = stmpW + RectX1
        CenterY = stmpH + RectY1

        tmpBMP = New Bitmap(StoredBMP2) 'もとの図を参照
        ' One larger than the image in each direction to allow for the +1 index offset.
        ReDim Hantei(tmpBMP.Width, tmpBMP.Height) '判定結果格納配列
        For i = RectX1 To RectX2            'x軸全域探索
            For k = RectY1 To RectY2        'y軸全域探索
                '楕円形範囲のみ探索
                If i > 0 And k > 0 And i < tmpBMP.Width And k < tmpBMP.Height Then
                    ' Normalized ellipse test. Example: with a rectangle from 0 to 100 by 0 to 50,
                    ' the center is (50, 25), and pixel index (90, 25) gives (40/50)² = 0.64 ≤ 1,
                    ' so it is inside.
                    If (((i - CenterX) / stmpW) ^ 2) + (((k - CenterY) / stmpH) ^ 2) <= 1 Then
                        MainColor = tmpBMP.GetPixel(i - 1, k - 1) '一度整数型に変換（変換しないと作業量が増大）
                        ColumnNo = MainColor.ToArgb
                        ' Masks each channel out of the ARGB integer and shifts it down by
                        ' division. Example: red 200 masks to 200·65536, and dividing by 65536
                        ' gives back 200.
                        Red = (ColumnNo And 16711680) / 65536
                        Green = (ColumnNo And 65280) / 256
                        Blue = ColumnNo And 255

                        ' The comparisons are strict, so RedMin 100 and RedMax 200 accept 101 to
                        ' 199 only.
                        If Red > RedMin And Red < RedMax And Blue > BlueMin And Blue < BlueMax And Green > GreenMin And Green < GreenMax Then
                            tmpBMP.SetPixel(i - 1, k - 1, Color.DarkCyan)	'範囲内の色であれば
                            Hantei(i, k) = True					 			'データに格納
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Uses the same labeling rules as CountBlob2, but without its bounds check, without resetting
    ''' numB and without sizing the per-group arrays.
    ''' </summary>
    Sub CountBlobs() 'IDを付する（グループに分ける）
        ReDim Fuchi(tmpBMP.Width, tmpBMP.Height)
        ReDim Pixel2(tmpBMP.Width, tmpBMP.Height)

        For i = RectX1 To RectX2
            For k = RectY1 To RectY2
                If Hantei(i, k) = True Then
                    Dim NewBlob As Boolean = False
                    If Hantei(i, k - 1) = True Then
                        Pixel2(i, k) = Pixel2(i, k - 1)
                        If Hantei(i, k + 1) = False Then
                            Fuchi(i, k) = True
                        ElseIf Hantei(i - 1, k) = False Then
                            Fuchi(i, k) = True
                        ElseIf Hantei(i + 1, k) = False Then
                            Fuchi(i, k) = True
                        End If
                    ElseIf Hantei(i - 1, k - 1) = True Then
                        Pixel2(i, k) = Pixel2(i - 1, k - 1)
                        Fuchi(i, k) = True
                    Else : Fuchi(i, k) = True
                        Dim Col1 As Short
                        For Col1 = 1 To tmpBMP.Height - 2
                            If k + Col1 + 1 >= tmpBMP.Height - 1 Then
                                Exit For
                            ElseIf Hantei(i, k + Col1) = False Then
                                numB = numB + 1
                                Pixel2(i, k) = numB
                                Group(numB) = numB
                                NewBlob = True
                                Exit For
                            ElseIf Hantei(i - 1, k + Col1) = True And Pixel2(i - 1, k + Col1) <> 0 Then
                                Pixel2(i, k) = Pixel2(i - 1, k + Col1)
                                Exit For
                            End If
                        Next
                    End If
                    If NewBlob = False Then
                        If Group(Pixel2(i - 1, k)) <> Group(Pixel2(i, k)) Then
                            If Pixel2(i, k) <> 0 And Pixel2(i - 1, k + 1) <> 0 Then
                                Dim tmp1 As Short
                                Dim col2 As Short
                                tmp1 = Group(Pixel2(i - 1, k))
                                col2 = 1
                                Do While Group(col2) > 0
                                    If Group(col2) = tmp1 Then
                                        Group(col2) = Group(Pixel2(i, k))
                                    End If
                                    col2 = col2 + 1
                                Loop
                            End If
                        End If
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Labels connected marked pixels, scanning each column top to bottom and the columns left to
    ''' right. Each pixel inherits a label from above, from the upper-left diagonal, or from a left
    ''' neighbor within its vertical run, or else starts a new label. Labels found to touch are
    ''' merged in Group. Returns numB and sizes the per-group arrays for the filters.
    ''' </summary>
    Function CountBlob2() As Short  'IDを付する

        ReDim Fuchi(tmpBMP.Width, tmpBMP.Height)
        ReDim Pixel2(tmpBMP.Width, tmpBMP.Height)

        numB = 0

        For i = RectX1 To RectX2
            For k = RectY1 To RectY2
                If i < tmpBMP.Width And k < tmpBMP.Height Then
                    If Hantei(i, k) = True Then
                        Dim NewBlob As Boolean = False
                        ' The pixel continues a vertical run; it is an edge pixel if the cell
                        ' below, left or right is unmarked.
                        If Hantei(i, k - 1) = True Then
                            Pixel2(i, k) = Pixel2(i, k - 1)
                            If Hantei(i, k + 1) = False Then
                                Fuchi(i, k) = True
                            ElseIf Hantei(i - 1, k) = False Then
                                Fuchi(i, k) = True
                            ElseIf Hantei(i + 1, k) = False Then
                                Fuchi(i, k) = True
                            End If
                        ElseIf Hantei(i - 1, k - 1) = True Then
                            Pixel2(i, k) = Pixel2(i - 1, k - 1)
                            Fuchi(i, k) = True
                        Else : Fuchi(i, k) = True
                            Dim Col1 As Short
                            ' Looks down the run: if the run ends before any of its pixels has a
                            ' labeled left neighbor, a new label is made; if such a neighbor turns
                            ' up first, its label is reused. Getting within two rows of the bottom
                            ' leaves the pixel with label 0.
                            For Col1 = 1 To tmpBMP.Height - 2
                                If k + Col1 + 1 >= tmpBMP.Height - 1 Then
                                    Exit For
                                ElseIf Hantei(i, k + Col1) = False Then
                                    numB = numB + 1
                                    Pixel2(i, k) = numB
                                    Group(numB) = numB
                                    NewBlob = True
                                    Exit For
                                ElseIf Hantei(i - 1, k + Col1) = True And Pixel2(i - 1, k + Col1) <> 0 Then
                                    Pixel2(i, k) = Pixel2(i - 1, k + Col1)
                                    Exit For
                                End If
                            Next
                        End If

                        ' Joins the left neighbor's group into this pixel's group when the two
                        ' differ.
                        If NewBlob = False Then
                            If Group(Pixel2(i - 1, k)) <> Group(Pixel2(i, k)) Then
                                If Pixel2(i, k) <> 0 And Pixel2(i - 1, k + 1) <> 0 Then
                                    Dim tmp1 As Short
                                    Dim col2 As Short
                                    tmp1 = Group(Pixel2(i - 1, k))

                                    col2 = 1
                                    ' Walks Group from label 1 until the first zero entry and
                                    ' moves every entry that points at the old representative to
                                    ' the new one.
                                    Do While Group(col2) > 0
                                        If Group(col2) = tmp1 Then
                                            Group(col2) = Group(Pixel2(i, k))
                                        End If
                                        col2 = col2 + 1
                                    Loop
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next
        ' ReDim also clears these arrays, so earlier passes leave no counts or flags behind.
        ReDim missIt(numB)
        ReDim Count_Area(numB)
        ReDim Count_Fuchi(numB)
        ReDim JusinX(numB)
        ReDim JusinY(numB)
        CountBlob2 = numB
    End Function
    ''' <summary>
    ''' Adds up area, edge-pixel count and coordinate sums under each pixel's representative label,
    ''' turns the sums into centroids, and excludes groups outside minArea to maxArea.
    ''' </summary>
    Sub SelectSize() 'サイズによる選択
        For i = RectX1 To RectX2
            For k = RectY1 To RectY2
                If i < tmpBMP.Width And k < tmpBMP.Height Then
                    If Pixel2(i, k) <> 0 Then
                        ' Only representative labels collect pixels, so a label merged into
                        ' another keeps an area of 0, and it is excluded below whenever minArea >
                        ' 0.
                        Count_Area(Group(Pixel2(i, k))) = Count_Area(Group(Pixel2(i, k))) + 1
                        JusinX(Group(Pixel2(i, k))) = JusinX(Group(Pixel2(i, k))) + i
                        JusinY(Group(Pixel2(i, k))) = JusinY(Group(Pixel2(i, k))) + k
                        If Fuchi(i, k) = True Then
                            Count_Fuchi(Group(Pixel2(i, k))) = Count_Fuchi(Group(Pixel2(i, k))) + 1
                        End If
                    End If
                End If
            Next
        Next
        For i = 1 To numB
            If Count_Area(i) <> 0 Then
                ' Assigning to an Integer rounds the mean. Example: x values 3 and 4 give 7/2 =
                ' 3.5, which rounds to 4.
                JusinX(i) = JusinX(i) / Count_Area(i)
                JusinY(i) = JusinY(i) / Count_Area(i)
            End If
        Next
        For i = 1 To numB
            If Count_Area(i) < minArea Or Count_Area(i) > maxArea Then
                missIt(i) = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Computes each group's second moments about its centroid and derives axis lengths and an
    ''' angle, then excludes groups whose major axis exceeds the minor axis times
    ''' DiameterProportion.
    ''' </summary>
    Sub SelectShape()			'楕円形の長径・単短径計算関数
        ReDim SigmaX(numB)
        ReDim SigmaY(numB)
        ReDim SigmaXY(numB)
        ReDim SigmaXX(numB)
        ReDim SigmaYY(numB)
        ReDim SgWidth(numB)
        ReDim SgHeight(numB)
        ReDim SgAngle(numB)

        For i = RectX1 To RectX2
            For k = RectY1 To RectY2
                If i < tmpBMP.Width And k < tmpBMP.Height Then
                    If Pixel2(i, k) <> 0 Then
                        Dim ys As Single
                        ' SigmaX collects squared y offsets and SigmaY collects squared x offsets.
                        ys = k - JusinY(Group(Pixel2(i, k)))
                        Dim xs As Single
                        xs = i - JusinX(Group(Pixel2(i, k)))
                        SigmaX(Group(Pixel2(i, k))) = SigmaX(Group(Pixel2(i, k))) + (ys ^ 2)
                        SigmaY(Group(Pixel2(i, k))) = SigmaY(Group(Pixel2(i, k))) + (xs ^ 2)
                        SigmaXY(Group(Pixel2(i, k))) = SigmaXY(Group(Pixel2(i, k))) + (ys * xs)
                    End If
                End If
            Next
        Next
        Dim ssigma As Single
        Dim wsigma As Single
        For i = 1 To numB
            If Count_Area(i) <> 0 Then
                SigmaX(i) = SigmaX(i) / Count_Area(i)
                SigmaY(i) = SigmaY(i) / Count_Area(i)
                SigmaXY(i) = SigmaXY(i) / Count_Area(i)
                ssigma = (SigmaX(i) + SigmaY(i)) / 2
                ' This is the half-spread of the two eigenvalues of the 2x2 moment matrix. It is
                ' taken as ((SigmaX − SigmaY)/2)² + c², which equals ssigma² − XY product + c² but
                ' can't round below 0 into a NaN root for a round group.
                wsigma = (((SigmaX(i) - SigmaY(i)) / 2) ^ 2 + SigmaXY(i) ^ 2) ^ 0.5
                ' Larger and smaller eigenvalues of the moment matrix, which are the variances
                ' along the major and minor axes.
                SigmaXX(i) = ssigma + wsigma
                SigmaYY(i) = ssigma - wsigma
                ' For a filled ellipse the variance along an axis is (semi-axis)²/4, so
                ' 4·√variance gives the full axis length. Example: a disc of radius 10 has
                ' variance 25, giving 4·5 = 20.
                SgWidth(i) = 4 * SigmaXX(i) ^ 0.5
                SgHeight(i) = 4 * SigmaYY(i) ^ 0.5
                If SigmaXY(i) <> 0 Then
                    ' Adding π/2 shifts the arctangent range into 0 to π radians.
                    SgAngle(i) = Math.Atan((SigmaX(i) - SigmaXX(i)) / SigmaXY(i)) + (2 * Math.Atan(1))
                Else : If SigmaX(i) > SigmaY(i) Then
                        SgAngle(i) = 1.570796
                    Else : SgAngle(i) = 0
                    End If
                End If
            End If
        Next
        For i = 1 To numB
            ' Example: with a ratio of 1.5, a width of 30 and a height of 18, 18·1.5 = 27 < 30, so
            ' the group is excluded.
            If SgWidth(i) > (SgHeight(i) * DiameterProp) Then
                missIt(i) = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Excludes both groups of any pair whose centroids lie closer than Distance, comparing against
    ''' every group, including ones already excluded.
    ''' </summary>
    Sub SelectDistance()	'一定の距離以上離れているものをコロニーとする
        Dim kk As Short
        For i = 1 To numB
            If missIt(i) = False Then
                For kk = 1 To numB
                    If i <> kk Then
                        ' The cheap box test on each axis runs before the squared Euclidean test.
                        If Math.Abs(JusinX(i) - JusinX(kk)) < Kyori Then
                            If Math.Abs(JusinY(i) - JusinY(kk)) < Kyori Then
                                If ((JusinX(i) - JusinX(kk)) ^ 2) + ((JusinY(i) - JusinY(kk)) ^ 2) < Kyori ^ 2 Then
                                    missIt(i) = True
                                    missIt(kk) = True
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Excludes a kept group when the area of its fitted ellipse, π/4·width·height, is more than
    ''' AreaProportion times its pixel count. Example: a 20×20 fit gives 314.2, which is kept at 300
    ''' pixels with a factor of 1.2 (360) but excluded with a factor of 1.0.
    ''' </summary>
    Sub SelectAreaProp()	'ある比率とその楕円の長径、単短径から計算される面積を越える数の楕円を除外
        Dim tmpPI As Double
        tmpPI = Math.PI / 4
        For i = 1 To numB
            If missIt(i) = False Then
                If (SgWidth(i) * SgHeight(i) * tmpPI) > (Count_Area(i) * AreaProp) Then
                    missIt(i) = True
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Colors kept groups (interior BlueViolet, edge Blue), colors excluded ones DarkCyan only in
    ''' Mode 1, then draws each kept group's fitted ellipse.
    ''' </summary>
    Sub PaintRegion(ByVal Mode As Short)
        Dim i As Short
        For i = RectX1 To RectX2
            For k = RectY1 To RectY2
                If (i < tmpBMP.Width And k < tmpBMP.Height) Then
                    If Pixel2(i, k) <> 0 Then
                        If missIt(Group(Pixel2(i, k))) = False Then
                            If Fuchi(i, k) = False Then
                                ' Subtracting 1 undoes the +1 index offset used by Hantei and
                                ' Pixel2.
                                tmpBMP.SetPixel(i - 1, k - 1, Color.BlueViolet) 'コロニー判定点
                            Else
                                tmpBMP.SetPixel(i - 1, k - 1, Color.Blue)
                            End If
                        ElseIf Mode = 1 Then
                            tmpBMP.SetPixel(i - 1, k - 1, Color.DarkCyan) '非コロニー判定点
                        End If
                    End If
                End If
            Next
        Next

        Dim tt As Single	'半径
        Dim tt2 As Single	'短径/長径
        Dim ttAngle As Single	'傾き角度
        ' Converts the fit to Ellipse's form: semi-major axis, minor/major ratio, and the angle in
        ' degrees rounded to the Integer index.
        For i = 1 To numB
            If missIt(i) = False Then
                tt = SgWidth(i) / 2
                tt2 = SgHeight(i) / SgWidth(i)
                ttAngle = (SgAngle(i) * 180) / 3.14159265
                Ellipse(JusinX(i), JusinY(i), tt, tt2, ttAngle, 1)	'描画
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mean pixel count of the kept groups, stored in AvgArea for FinalNumberColonyCounter; it is 0
    ''' when no group is kept.
    ''' </summary>
    Function GetAverage() As Single	'規定にそうコロニーの平均面積
        Dim i As Short
        Dim h As Integer
        Dim ssuu As Single
        For i = 1 To numB
            If missIt(i) = False Then
                ssuu = ssuu + Count_Area(i)
                h = h + 1
            End If
        Next
        If h <> 0 Then
            AvgArea = ssuu / h
        Else : AvgArea = 0
        End If
        GetAverage = AvgArea
    End Function
    ''' <summary>
    ''' Counts kept groups and numbers them in Group2. Each excluded group bigger than minArea adds
    ''' its whole number of average areas to numInit2, so GetAverage must run first.
    ''' </summary>
    Function FinalNumberColonyCounter() As Short '計量関数
        ReDim Group2(numB)
        Dim i As Short		'コロニー総数
        numInit = 0
        numInit2 = 0
        For i = 1 To numB
            If missIt(i) = False Then
                numInit = numInit + 1
                Group2(Group(i)) = numInit
            ElseIf Count_Area(i) > minArea And AvgArea <> 0 Then
                ' Example: an excluded group of 950 pixels with an average of 300 adds Int(3.17) =
                ' 3.
                numInit2 = numInit2 + Int(Count_Area(i) / AvgArea)
            End If
        Next
        FinalNumberColonyCounter = numInit
    End Function
    ''' <summary>
    ''' Same numbering as FinalNumberColonyCounter without the numInit2 estimate; TotalAreaBlotting
    ''' needs one of the two first.
    ''' </summary>
    Function FinalNumber() As Short
        ReDim Group2(numB)
        Dim i As Short	  		  'コロニー総数
        numInit = 0
        For i = 1 To numB
            If missIt(i) = False Then
                numInit = numInit + 1
                Group2(Group(i)) = numInit
            End If
        Next
        FinalNumber = numInit
    End Function
    ''' <summary>
    ''' Drops a kept group if its centroid lies on a pixel already in ttlPixel or within 4 pixels of
    ''' any accumulated centroid; the fields k and i swap their usual roles here.
    ''' </summary>
    Sub SelectDistance2()	'一定の距離以内ならば過去に選択された分（累積）として記録
        Dim Kyori2 As Short
        Kyori2 = 4
        If ttlNumB = 0 Then
        Else
            For k = 1 To numB
                If missIt(k) = False Then
                    If ttlPixel(JusinX(k), JusinY(k)) <> 0 Then
                        missIt(k) = True
                    Else
                        For i = 0 To ttlNumB - 1
                            If Math.Abs(ttlJusinX(i) - JusinX(k)) < Kyori2 Then
                                If Math.Abs(ttlJusinY(i) - JusinY(k)) < Kyori2 Then
                                    If ((ttlJusinX(i) - JusinX(k)) ^ 2) + ((ttlJusinY(i) - JusinY(k)) ^ 2) < Kyori2 ^ 2 Then
                                        missIt(k) = True
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes each kept group's cumulative number into ttlPixel, then advances numInitBefore.
    ''' Example: with numInitBefore 5, this pass's second kept group is numbered 7.
    ''' </summary>
    Sub TotalAreaBlotting() 'ピクセルグループ／累積ピクセルグループマッチング
        For i = RectX1 To RectX2
            For k = RectY1 To RectY2
                If Pixel2(i, k) <> 0 Then
                    If missIt(Group(Pixel2(i, k))) = False Then
                        ttlPixel(i, k) = Group2(Group(Pixel2(i, k))) + numInitBefore
                    End If
                End If
            Next
        Next
        numInitBefore = numInitBefore + numInit
    End Sub
    ''' <summary>
    ''' Appends kept groups in ascending label order, the same order FinalNumber uses, so the entry
    ''' at index n − 1 matches ttlPixel number n when numInitBefore equals ttlNumB.
    ''' </summary>
    Sub AddBlobData()
        Dim Stop_i As Short

        For Stop_i = 1 To numB
            If missIt(Stop_i) = False Then
                ttlCount_Area(ttlNumB) = Count_Area(Stop_i)           	 '面積
                ttlCount_Fuchi(ttlNumB) = Count_Fuchi(Stop_i)			  '辺縁部面積
                ttlSgWidth(ttlNumB) = SgWidth(Stop_i)					 '長径
                ttlSgHeight(ttlNumB) = SgHeight(Stop_i)				  	 '短径
                ttlSgAngle(ttlNumB) = SgAngle(Stop_i)					 '傾き角度
                ttlJusinX(ttlNumB) = JusinX(Stop_i)				   		 'X座標重心
                ttlJusinY(ttlNumB) = JusinY(Stop_i)  	    	 	    'Y座標重心
                ttlNumB = ttlNumB + 1
            End If
        Next
    End Sub
    '今までのコロニー移入
    Function DrawEllipse() As Short '描画

        ttlNumInit = 0
        Dim cc As Short
        For cc = 0 To (ttlNumB - 1)
            If ttlmissIt(cc) = False Then
                Dim tt As Single = ttlSgWidth(cc) / 2
                Dim tt2 As Single = ttlSgHeight(cc) / ttlSgWidth(cc)
                Dim ttAngle As Single = (ttlSgAngle(cc) * 180) / 3.14159265
                Ellipse(ttlJusinX(cc), ttlJusinY(cc), tt, tt2, ttAngle, 1)
                ttlNumInit = ttlNumInit + 1
            End If
        Next
        DrawEllipse = ttlNumInit
    End Function
    ''' <summary>
    ''' l is 1-based as stored in ttlPixel, and 0 does nothing. Toggles the entry: turning it off
    ''' redraws it in the Mode 2 colors, and turning it back on redraws it in the Mode 1 colors.
    ''' </summary>
    Sub ReverseBlob(ByVal l As Short) '以前選択されたblobの取消
        If l = 0 Then
            Exit Sub
        Else : l = l - 1
        End If


        If ttlmissIt(l) = False Then
            ttlmissIt(l) = True
            Dim tt As Single = ttlSgWidth(l) / 2
            Dim tt2 As Single = ttlSgHeight(l) / ttlSgWidth(l)
            Dim ttAngle As Single = (ttlSgAngle(l) * 180) / 3.14159265
            Ellipse(ttlJusinX(l), ttlJusinY(l), tt, tt2, ttAngle, 2)
        Else : ttlmissIt(l) = False
            Dim tt As Single = ttlSgWidth(l) / 2
            Dim tt2 As Single = ttlSgHeight(l) / ttlSgWidth(l)
            Dim ttAngle As Single = (ttlSgAngle(l) * 180) / 3.14159265
            Ellipse(ttlJusinX(l), ttlJusinY(l), tt, tt2, ttAngle, 1)
        End If
    End Sub
    ''' <summary>
    ''' Returns 0 for l = 0, the default value of a Short function.
    ''' </summary>
    Function ClickedCenterX(ByVal l As Short) As Short
        If l = 0 Then
            Exit Function
        Else : ClickedCenterX = ttlJusinX(l - 1)
        End If
    End Function
    Function ClickedCenterY(ByVal l As Short) As Short
        If l = 0 Then
            Exit Function
        Else : ClickedCenterY = ttlJusinY(l - 1)
        End If
    End Function
    ''' <summary>
    ''' Adds a manual circular entry of radius r at (x1, y1), stamps its number into ttlPixel and
    ''' draws only that circle. Returns the count of entries not toggled off.
    ''' </summary>
    Function MakeBlob(ByVal x1 As Short, ByVal y1 As Short, ByVal r As Short) As Short	'選択
        ' Stored as an Integer, so r = 5 gives 78.5, which rounds to 78.
        ttlCount_Area(ttlNumB) = (r ^ 2) * 3.14		  	 '面積
        ttlSgWidth(ttlNumB) = r * 2						 '長径
        ttlSgHeight(ttlNumB) = r * 2                   	 '短径
        ttlSgAngle(ttlNumB) = 0      					 '傾き角度
        ttlJusinX(ttlNumB) = x1					   		 'X座標重心
        ttlJusinY(ttlNumB) = y1  	    	 	    	 'Y座標重心
        ttlNumB = ttlNumB + 1
        numInitBefore = numInitBefore + 1

        For i = x1 - r To x1 + r
            For k = y1 - r To y1 + r
                If ((i - x1) ^ 2) + ((k - y1) ^ 2) <= r ^ 2 Then
                    ' The number is ttlNumB after the increment, which is the new entry's index +
                    ' 1, matching ttlPixel's 1-based numbering.
                    ttlPixel(i, k) = ttlNumB
                End If
            Next
        Next

        ttlNumInit = 0
        Dim cc As Short
        For cc = 0 To ttlNumB - 1
            If ttlmissIt(cc) = False Then
                If cc = ttlNumB - 1 Then
                    Ellipse(x1, y1, r, 1, 0, 1)
                End If
                ttlNumInit = ttlNumInit + 1
            End If
        Next
        MakeBlob = ttlNumInit
    End Function
    ''' <summary>
    ''' One CRLF-ended line per entry not toggled off: centroid x, centroid y, semi-major axis,
    ''' minor/major ratio, angle in degrees and area, converted the same way DrawEllipse converts
    ''' them.
    ''' </summary>
    Function FileOutput1() As String '計数結果表示（ファイル出力)
        Dim ssRdiam As Single
        Dim ssLdiam As Single
        Dim ssAngle As Single
        Dim ss As String
        For i = 0 To ttlNumB - 1
            If ttlmissIt(i) = False Then

                ssRdiam = ttlSgWidth(i) / 2
                ssLdiam = ttlSgHeight(i) / ttlSgWidth(i)
                ssAngle = (ttlSgAngle(i) * 180) / 3.14159265
                ss = ss & ttlJusinX(i) & "," & ttlJusinY(i) & "," & ssRdiam & "," & ssLdiam & "," & ssAngle & "," & ttlCount_Area(i) & vbCrLf
            End If
        Next
        FileOutput1 = ss
    End Function
End Class
