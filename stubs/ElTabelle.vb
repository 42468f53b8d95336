' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet (SKELETON: to be filled).
Namespace GrapeCity.Win.ElTabelle

    Public Class TemplateData
    End Class

    Public Class Cell
        Public Property Text As String
        Public Property Value As Object
    End Class

    Public Class TemplateCells
        Public Sub RemoveColumn(ByVal intStart As Integer, ByVal intCount As Integer, ByVal blnFlag As Boolean)
        End Sub
    End Class

    Public Class Template
        Public ReadOnly Cells As New TemplateCells
        Public Function Clone() As Object
            Return Me
        End Function
    End Class

    Public Class MRow
        Default Public ReadOnly Property Item(ByVal intCol As Integer, ByVal intRow As Integer) As Cell
            Get
                Return New Cell
            End Get
        End Property
        Public Sub SetRowHeight(ByVal intRow As Integer, ByVal intHeight As Integer)
        End Sub
    End Class

    Public Class RowHeaderInfo
        Public Property MaxMHeaders As Integer
    End Class

    Public Class RowFooterInfo
        Public Property MaxMFooters As Integer
    End Class

    Public Class MultiRowSheet
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property Data As TemplateData
        Public Property Template As Template
        Public Property MaxMRows As Integer
        Public Property Redraw As Boolean
        Public ReadOnly Property RowHeaders As New RowHeaderInfo
        Public ReadOnly Property RowFooters As New RowFooterInfo

        Public ReadOnly Property MRows(ByVal intMRow As Integer) As MRow
            Get
                Return New MRow
            End Get
        End Property

        Public Function GetMRow(ByVal intMRow As Integer) As MRow
            Return New MRow
        End Function

        Default Public ReadOnly Property Item(ByVal intMRow As Integer, ByVal strName As String) As Cell
            Get
                Return New Cell
            End Get
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
