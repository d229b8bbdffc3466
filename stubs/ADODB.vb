' Stand-in for ADODB with the Jet provider, which can't be had here. The Connection opens the file
' named by its "Data Source" property; a Recordset on a sheet reads the file's first row as its
' field names and Update appends a row, in the tab-separated layout that the Excel stand-in writes.
Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenDynamic = 2
    End Enum

    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum

    Public Class [Property]
        Public Property Value As Object
    End Class

    Public Class Connection
        Private ReadOnly namedProperties As New Dictionary(Of String, [Property])

        Public Property Provider As String

        Public ReadOnly Property Properties(ByVal name As String) As [Property]
            Get
                If Not namedProperties.ContainsKey(name) Then namedProperties(name) = New [Property]
                Return namedProperties(name)
            End Get
        End Property

        Friend Property FileName As String

        Public Sub Open()
            FileName = CStr(Properties("Data Source").Value)
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("No such workbook.", FileName)
        End Sub

        Public Sub Close()
            FileName = Nothing
        End Sub
    End Class

    Public Class Field
        Private ReadOnly record As String()
        Private ReadOnly index As Integer

        Friend Sub New(ByVal record As String(), ByVal index As Integer)
            Me.record = record
            Me.index = index
        End Sub

        Public WriteOnly Property Value As Object
            Set(ByVal value As Object)
                record(index) = CStr(value)
            End Set
        End Property
    End Class

    Public Class Recordset
        Private fieldNames As String()
        Private record As String()

        Public Property Source As String
        Public Property ActiveConnection As Connection
        Public Property CursorType As CursorTypeEnum
        Public Property LockType As LockTypeEnum

        Public Sub Open()
            fieldNames = IO.File.ReadAllLines(ActiveConnection.FileName)(0).Split(ControlChars.Tab)
        End Sub

        Public Sub AddNew()
            record = New String(fieldNames.Length - 1) {}
        End Sub

        Public ReadOnly Property Fields(ByVal name As String) As Field
            Get
                Dim index As Integer = Array.IndexOf(fieldNames, name)
                If index < 0 Then Throw New ArgumentException("Item cannot be found in the collection.", NameOf(name))
                Return New Field(record, index)
            End Get
        End Property

        Public Sub Update()
            IO.File.AppendAllLines(ActiveConnection.FileName, {String.Join(ControlChars.Tab, record)})
        End Sub

        ' Update already leaves the new row last.
        Public Sub MoveLast()
        End Sub

        Public Sub Close()
            record = Nothing
        End Sub
    End Class

End Namespace
