' Shared helpers: sampling the screen color under the cursor, zero-padding numbers for date and
' time folder names, finding the executable's folder, reading and writing settings under one
' registry key, and rotating points. Rotation depends on module state: set kakudo, in degrees,
' before calling TransX or TransY, which share it.
Imports System.Runtime
Imports System.Runtime.InteropServices

Module Module1
    Public ColorPick As Boolean


#Region " MouseMove color"

    Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure
    Declare Function GetPixel Lib "gdi32" (ByVal hDC As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
    Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Declare Function SetCapture Lib "user32" (ByVal hWnd As Integer) As Integer
    Declare Function GetDC Lib "user32" (ByVal hWnd As Integer) As Integer
    Declare Function ReleaseCapture Lib "user32" () As Integer
    Declare Function ReleaseDC Lib "user32" (ByVal hWnd As Integer, ByVal hDC As Integer) As Integer
    ' マウス移動時の色を取得する
    Public Function GetMouseMoveColr(ByVal Lhwnd As Integer) As Integer
        Dim L_DC As Integer
        Dim Point As POINTAPI
        Dim Color As Integer
        ' GetDC(0) gives a device context for the whole screen, so the pixel under the cursor is
        ' read wherever it is.
        L_DC = GetDC(0)
        GetCursorPos(Point)
        Color = GetPixel(L_DC, Point.x, Point.y)
        ' GetPixel returns -1 when it cannot read the point, and black is returned instead.
        If Color <> -1 Then
            GetMouseMoveColr = Color
        Else
            GetMouseMoveColr = RGB(0, 0, 0)
        End If
        ' Releases the screen context taken by GetDC after the pixel is read.
        ReleaseDC(0, L_DC)
    End Function
#End Region

    Public Function NumOdr(ByVal Num As Integer, ByVal Digits As Integer) As String
        Dim strtxt As String = ""
        Dim si As Short
        ' Example: Num 7 and Digits 2 give si 1 and the result "07"; a number already wider gives
        ' a negative si, so it is not padded.
        si = Digits - Num.ToString.Length
        If si <> 0 Then
            For i As Short = 1 To si
                strtxt &= "0"
            Next
        End If
        NumOdr = strtxt & Num
    End Function
    Public Function AppPath() As String
        Dim lLen As Integer
        Dim i As Integer
        lLen = System.Reflection.Assembly.GetExecutingAssembly.Location.Length
        ' Scans backwards for the last backslash; for "C:\a\b.exe" it stops at i 6, and Left keeps
        ' 4 characters, "C:\a", with no trailing separator.
        For i = 1 To lLen - 1
            If System.Reflection.Assembly.GetExecutingAssembly.Location.Chars(lLen - i) = "\" Then
                Exit For
            End If
        Next i
        AppPath = Left(System.Reflection.Assembly.GetExecutingAssembly.Location, lLen - i)
    End Function

#Region " レジストリ関連関数 "

    'レジストリからファイル名を読む
    Public Function RegRead(ByVal PropertyName As String) As String
        Dim rc2 As New obriroRegistryCls("Software\Bririno\ColonyPicker", PropertyName)
        ' A blank stored value is returned as "0".
        If rc2.Value = "" Then rc2.Value = "0"
        RegRead = rc2.Value
    End Function

    'レジストリにファイル名を書く
    Public Sub RegWrite(ByVal PropertyName2 As String, ByVal Valuetxt As String)
        ' Uses the same key as RegRead, so values written here are read back there.
        Dim rc As New obriroRegistryCls("Software\Bririno\ColonyPicker", PropertyName2)
        rc.SaveStateInfo(Valuetxt)
    End Sub

#End Region

    'ファインダーに保存用フォルダ名を指定
    Public Function Day_folder() As String
        Dim filen As String
        ' Builds the yyyy_MMdd form.
        filen = Year(Today()) & "_" & NumOdr(Month(Today()), 2) & NumOdr(Microsoft.VisualBasic.Day(Today()), 2)
        Return filen
    End Function
    Public Function Time_Folder() As String
        Dim filen As String
        ' TimeOfDay is read once, so hour, minute and second come from the same instant, giving
        ' HHmmss.
        Dim tmpTime As Date = TimeOfDay
        filen = NumOdr(Hour(tmpTime), 2) & NumOdr(Minute(tmpTime), 2) & NumOdr(Second(tmpTime), 2)
        Return filen
    End Function

    ''' <summary>
    ''' 4 * Atan(1) is pi, so this converts degrees to radians.
    ''' </summary>
    Public radians As Double = (4 * Math.Atan(1)) / 180
    Public kakudo As Double

    Public Function TransX(ByVal x As Single, ByVal y As Single, ByVal x1 As Single, ByVal y1 As Single) As Single
        Dim x2 As Single
        ' Rotates (x, y) about (x1, y1); with kakudo 90, (1, 0) about the origin gives about 0
        ' here and 1 from TransY.
        x2 = ((x - x1) * Math.Cos(kakudo * radians)) - ((y - y1) * Math.Sin(kakudo * radians)) + x1
        Return x2
    End Function
    Public Function TransY(ByVal x As Single, ByVal y As Single, ByVal x1 As Single, ByVal y1 As Single) As Single
        Dim y2 As Single
        y2 = ((x - x1) * Math.Sin(kakudo * radians)) + ((y - y1) * Math.Cos(kakudo * radians)) + y1
        Return y2
    End Function

End Module
