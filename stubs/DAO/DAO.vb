' Stand-in for the DAO database engine (a COM library that can't be had here), with only the
' members that the program calls. A database is the file at its path holding a DataSet written
' as XML with its schema; the records added through a Recordset are written back on Close.

Public Enum RecordsetTypeEnum
    dbOpenDynaset = 2
End Enum

Public Enum UpdateTypeEnum
    dbUpdateRegular = 1
End Enum

Public Class DBEngine
    Public Function OpenDatabase(ByVal Name As String) As Database
        Return New Database(Name)
    End Function
End Class

Public Class DBEngineClass
    Inherits DBEngine
End Class

Public Class Database
    Private ReadOnly percorso As String
    Private ReadOnly dati As New DataSet

    Friend Sub New(ByVal Name As String)
        percorso = Name
        dati.ReadXml(Name, XmlReadMode.ReadSchema)
    End Sub

    Public ReadOnly Property TableDefs() As TableDefs
        Get
            Return New TableDefs(dati)
        End Get
    End Property

    Public Function OpenRecordset(ByVal Name As String, ByVal Type As RecordsetTypeEnum) As Recordset
        Return New Recordset(dati.Tables(Name))
    End Function

    Public Sub Close()
        ' Line breaks are written as character references so that they read back unchanged.
        Using scrittore = Xml.XmlWriter.Create(percorso, New Xml.XmlWriterSettings With {.Indent = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
            dati.WriteXml(scrittore, XmlWriteMode.WriteSchema)
        End Using
    End Sub
End Class

Public Class TableDefs
    Private ReadOnly dati As DataSet

    Friend Sub New(ByVal dati As DataSet)
        Me.dati = dati
    End Sub

    Default Public ReadOnly Property Item(ByVal Name As String) As TableDef
        Get
            If Not dati.Tables.Contains(Name) Then Throw New ArgumentException("Item not found in this collection: " & Name)
            Return New TableDef
        End Get
    End Property
End Class

Public Class TableDef
End Class

Public Class Recordset
    Private ReadOnly tabella As DataTable
    Private riga As DataRow

    Friend Sub New(ByVal tabella As DataTable)
        Me.tabella = tabella
    End Sub

    Public Sub AddNew()
        riga = tabella.NewRow()
    End Sub

    Public Function Fields(ByVal Name As String) As Field
        Return New Field(riga, Name)
    End Function

    Public Sub Update(ByVal UpdateType As UpdateTypeEnum, ByVal Force As Boolean)
        tabella.Rows.Add(riga)
    End Sub
End Class

Public Class Field
    Private ReadOnly riga As DataRow
    Private ReadOnly nome As String

    Friend Sub New(ByVal riga As DataRow, ByVal nome As String)
        Me.riga = riga
        Me.nome = nome
    End Sub

    Public Property Value() As Object
        Get
            Return riga(nome)
        End Get
        Set(ByVal valore As Object)
            riga(nome) = valore
        End Set
    End Property
End Class
