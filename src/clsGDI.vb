' Declares class clsGDI with no members, importing two drawing namespaces.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Public Class clsGDI

End Class
