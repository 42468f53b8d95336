' Stand-in for DataDynamics.ActiveReports (SKELETON: to be filled).
Namespace DataDynamics.ActiveReports

    Public Class ARControl
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public Property Text As String
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public Property DataField As String
    End Class

    Public Class Picture
        Inherits ARControl
        Public Property Image As System.Drawing.Image
    End Class

    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public ReadOnly Controls As New List(Of ARControl)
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
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mdic As New Dictionary(Of String, Field)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
    End Class

    Public Class SectionCollection
        Private ReadOnly mdic As New Dictionary(Of String, Section)
        Default Public ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return mdic(strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Sections As New SectionCollection
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub LoadLayout(ByVal typ As Type, ByVal strName As String)
        End Sub

        Public Sub Run()
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
