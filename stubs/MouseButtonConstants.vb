' Stand-in for the VB6 compatibility library's MouseButtonConstants, which can't be had here.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Enum MouseButtonConstants
        LeftButton = 1
        RightButton = 2
        MiddleButton = 4
    End Enum

End Namespace
