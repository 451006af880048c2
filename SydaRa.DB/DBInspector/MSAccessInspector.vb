' Access inspector built on the OLE DB inspector: it reports the MSAccess provider and can wrap a
' supplied MSAccess database.
Namespace DBInspector
    <Serializable()> Public Class MSAccessInspector
        Inherits OleDBInspector

        Public Overrides ReadOnly Property DBProvider() As DBEntities.DBProviders
            Get
                Return DBEntities.DBProviders.MSAccess
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal DB As MSAccess)
            MyBase.New(DB)
        End Sub


    End Class
End Namespace
