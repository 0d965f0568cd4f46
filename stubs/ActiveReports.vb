' Stand-in for the commercial report engine DataDynamics.ActiveReports: a plain engine that lets
' the report's own code run and lays its sections out on pages.
Namespace DataDynamics.ActiveReports

    Public Class ReportControl
        Public Property Name As String
        Public Property Visible As Boolean = True
    End Class

    Public Class Label
        Inherits ReportControl
        Public Property Text As String = ""
    End Class

    Public Class TextBox
        Inherits ReportControl
        Public Property Text As String = ""
    End Class

    Public Class Line
        Inherits ReportControl
        Public Property X1 As Single
        Public Property X2 As Single
        Public Property Width As Single
    End Class

    Public Class Section
        Public Property Name As String
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As System.Drawing.Color
        Public ReadOnly Controls As New List(Of ReportControl)
        Public Event Format As EventHandler

        Public Sub AddBookmark(ByVal strBookmark As String)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Field)

        Protected Overrides Function GetKeyForItem(item As Field) As String
            Return item.Name
        End Function

        Public Overloads Sub Add(ByVal strName As String)
            Add(New Field With {.Name = strName})
        End Sub
    End Class

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class

        Public Event DataInitialize As EventHandler
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Sections As New System.Collections.Generic.Dictionary(Of String, Section)

        Public Sub LoadLayout(ByVal typReport As Type, ByVal strResource As String)
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
