' Excel inspector built on the OLE DB inspector: it reports the MSExcel provider and can wrap a
' supplied MSExcel database.
Namespace DBInspector
    <Serializable()> Public Class MSExcelInspector
        Inherits OleDBInspector

        Public Overrides ReadOnly Property DBProvider() As DBEntities.DBProviders
            Get
                Return DBEntities.DBProviders.MSExcel
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal DB As MSExcel)
            MyBase.New(DB)
        End Sub


    End Class
End Namespace
