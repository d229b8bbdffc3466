' Stand-in for the ActiveX grid AxMSHierarchicalFlexGridLib.AxMSHFlexGrid, which can't be had here.
' A DataGridView shows the cells; Row and Col pick the current cell, and Text reads or writes it.
' It starts with 2 rows and 2 columns; set_ColWidth adds the columns it names, as the lost
' ActiveX state set the column count.
Namespace AxMSHierarchicalFlexGridLib

    Public Class AxMSHFlexGrid
        Inherits DataGridView

        Public Sub New()
            AllowUserToAddRows = False
            ColumnHeadersVisible = False
            RowHeadersVisible = False
            ColumnCount = 2
            RowCount = 2
        End Sub

        ' Kept only for the designer: the ActiveX state is lost.
        Public Property ContainingControl As ContainerControl
        Public Property OcxState As AxHost.State

        Public Shadows Property Rows As Integer
            Get
                Return RowCount
            End Get
            Set(ByVal value As Integer)
                RowCount = value
            End Set
        End Property

        Public Property Row As Integer
        Public Property Col As Integer

        Public Shadows Property Text As String
            Get
                Return CStr(Item(Col, Row).Value)
            End Get
            Set(ByVal value As String)
                Item(Col, Row).Value = value
            End Set
        End Property

        ' The width comes in twips, 15 to a pixel.
        Public Sub set_ColWidth(ByVal index As Integer, ByVal band As Integer, ByVal width As Integer)
            If index >= ColumnCount Then ColumnCount = index + 1
            Columns(index).Width = width \ 15
        End Sub

    End Class

End Namespace
