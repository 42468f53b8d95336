' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet: MaxMRows blocks of a template's rows, shown in a
' DataGridView. The template comes from the form's .resx as plain text (see TemplateData).
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.ElTabelle

    ''' <summary>
    ''' The template text: a first line "columns rows", then lines "col row kind value", kind being name,
    ''' text or format, col a number, "a-b" or "a-" (a to the last column).
    ''' </summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Public ReadOnly Property Source As String

        Public Sub New(ByVal strSource As String)
            Source = strSource
        End Sub

        ''' <summary>The template the text describes.</summary>
        Public Function ToTemplate() As Template
            Dim strLines() As String = Source.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).
                Select(Function(s) s.Trim()).Where(Function(s) s <> "").ToArray()
            Dim strSize() As String = strLines(0).Split(" "c)
            Dim tpl As New Template(CInt(strSize(0)), CInt(strSize(1)))
            For Each strLine As String In strLines.Skip(1)
                Dim strPart() As String = strLine.Split({" "c}, 4)
                Dim strCol() As String = strPart(0).Split("-"c)
                Dim intTo As Integer = If(strCol.Length = 1, CInt(strCol(0)), If(strCol(1) = "", tpl.Cells.Count - 1, CInt(strCol(1))))
                For c As Integer = CInt(strCol(0)) To intTo
                    Dim def As CellDef = tpl.Cells.Column(c)(CInt(strPart(1)))
                    Select Case strPart(2)
                        Case "name" : def.Name = strPart(3)
                        Case "text" : def.Text = strPart(3)
                        Case "format" : def.Format = strPart(3)
                    End Select
                Next
            Next
            Return tpl
        End Function
    End Class

    ''' <summary>Turns the .resx text into TemplateData.</summary>
    Public Class TemplateDataConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
            If TypeOf value Is String Then Return New TemplateData(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function
    End Class

    ''' <summary>One cell of the template: its name, fixed text and display format.</summary>
    Public Class CellDef
        Public Name As String = ""
        Public Text As String = ""
        Public Format As String = ""
    End Class

    Public Class TemplateCells
        Private ReadOnly mlstCol As New List(Of CellDef())
        Friend ReadOnly Property Count As Integer
            Get
                Return mlstCol.Count
            End Get
        End Property
        Friend ReadOnly Property Column(ByVal intCol As Integer) As CellDef()
            Get
                Return mlstCol(intCol)
            End Get
        End Property
        Friend Sub Add(ByVal defs() As CellDef)
            mlstCol.Add(defs)
        End Sub

        ''' <summary>Removes intCount columns from intStart, as List.RemoveRange does.</summary>
        Public Sub RemoveColumn(ByVal intStart As Integer, ByVal intCount As Integer, ByVal blnFlag As Boolean)
            mlstCol.RemoveRange(intStart, intCount)
        End Sub
    End Class

    Public Class Template
        Public ReadOnly Cells As New TemplateCells
        Public ReadOnly RowCount As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal intCols As Integer, ByVal intRows As Integer)
            RowCount = intRows
            For c As Integer = 1 To intCols
                Cells.Add(Enumerable.Range(0, intRows).Select(Function(r) New CellDef).ToArray())
            Next
        End Sub

        Public Function Clone() As Object
            Dim tpl As New Template(0, RowCount)
            For c As Integer = 0 To Cells.Count - 1
                tpl.Cells.Add(Cells.Column(c).Select(Function(d) New CellDef With {.Name = d.Name, .Text = d.Text, .Format = d.Format}).ToArray())
            Next
            Return tpl
        End Function
    End Class

    ''' <summary>A shown cell: Text as set, or Value shown with the template's format.</summary>
    Public Class Cell
        Private ReadOnly mdef As CellDef
        Private ReadOnly msheet As MultiRowSheet
        Private mstrText As String
        Private mobjValue As Object

        Friend Sub New(ByVal def As CellDef, ByVal sheet As MultiRowSheet)
            mdef = def
            msheet = sheet
            mstrText = def.Text
        End Sub

        Public Property Text As String
            Get
                If mobjValue Is Nothing Then Return mstrText
                If mdef.Format <> "" AndAlso TypeOf mobjValue Is IFormattable Then Return DirectCast(mobjValue, IFormattable).ToString(mdef.Format, Nothing)
                Return mobjValue.ToString()
            End Get
            Set(value As String)
                mstrText = value
                mobjValue = Nothing
                msheet.subShow()
            End Set
        End Property

        Public Property Value As Object
            Get
                Return If(mobjValue, mstrText)
            End Get
            Set(value As Object)
                mobjValue = value
                msheet.subShow()
            End Set
        End Property
    End Class

    ''' <summary>One block: a cell for each template column and row, and the rows' heights.</summary>
    Public Class MRow
        Friend ReadOnly mCells(,) As Cell
        Friend ReadOnly mintHeight() As Integer
        Private ReadOnly msheet As MultiRowSheet

        Friend Sub New(ByVal tpl As Template, ByVal sheet As MultiRowSheet)
            msheet = sheet
            ReDim mCells(tpl.Cells.Count - 1, tpl.RowCount - 1)
            ReDim mintHeight(tpl.RowCount - 1)
            For c As Integer = 0 To tpl.Cells.Count - 1
                For r As Integer = 0 To tpl.RowCount - 1
                    mCells(c, r) = New Cell(tpl.Cells.Column(c)(r), sheet)
                    mintHeight(r) = 20
                Next
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal intCol As Integer, ByVal intRow As Integer) As Cell
            Get
                Return mCells(intCol, intRow)
            End Get
        End Property

        ''' <summary>
        ''' Here the height only decides whether the row shows. Any height above zero shows the row
        ''' at the grid's own height and zero hides it, whereas ElTabelle sizes the row to the
        ''' height given.
        ''' </summary>
        Public Sub SetRowHeight(ByVal intRow As Integer, ByVal intHeight As Integer)
            mintHeight(intRow) = intHeight
            msheet.subShow()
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
        Implements ISupportInitialize

        Private ReadOnly mdgv As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .RowHeadersVisible = False, .ColumnHeadersVisible = False, .Name = "dgv"}
        Private ReadOnly mlstMRow As New List(Of MRow)
        Private mdata As TemplateData
        Private mtpl As New Template(0, 0)
        Private mblnRedraw As Boolean = True

        Public ReadOnly Property RowHeaders As New RowHeaderInfo
        Public ReadOnly Property RowFooters As New RowFooterInfo

        Public Sub New()
            Controls.Add(mdgv)
        End Sub

        Public Property Data As TemplateData
            Get
                Return mdata
            End Get
            Set(value As TemplateData)
                mdata = value
                Template = value.ToTemplate()
            End Set
        End Property

        ''' <summary>Setting a template starts every block afresh from it.</summary>
        Public Property Template As Template
            Get
                Return mtpl
            End Get
            Set(value As Template)
                mtpl = value
                Dim intCount As Integer = mlstMRow.Count
                mlstMRow.Clear()
                MaxMRows = intCount
            End Set
        End Property

        ''' <summary>The number of blocks; existing blocks keep their cells.</summary>
        Public Property MaxMRows As Integer
            Get
                Return mlstMRow.Count
            End Get
            Set(value As Integer)
                If value < mlstMRow.Count Then mlstMRow.RemoveRange(value, mlstMRow.Count - value)
                Do While mlstMRow.Count < value
                    mlstMRow.Add(New MRow(mtpl, Me))
                Loop
                subShow()
            End Set
        End Property

        Public Property Redraw As Boolean
            Get
                Return mblnRedraw
            End Get
            Set(value As Boolean)
                mblnRedraw = value
                subShow()
            End Set
        End Property

        Public ReadOnly Property MRows(ByVal intMRow As Integer) As MRow
            Get
                Return mlstMRow(intMRow)
            End Get
        End Property

        Public Function GetMRow(ByVal intMRow As Integer) As MRow
            Return mlstMRow(intMRow)
        End Function

        ''' <summary>The cell of block intMRow that the template names strName.</summary>
        Default Public ReadOnly Property Item(ByVal intMRow As Integer, ByVal strName As String) As Cell
            Get
                For c As Integer = 0 To mtpl.Cells.Count - 1
                    For r As Integer = 0 To mtpl.RowCount - 1
                        If mtpl.Cells.Column(c)(r).Name = strName Then Return mlstMRow(intMRow)(c, r)
                    Next
                Next
                Throw New ArgumentException("no cell named " & strName)
            End Get
        End Property

        ''' <summary>Copies the blocks into the DataGridView when Redraw is on.</summary>
        Friend Sub subShow()
            If Not mblnRedraw Then Return
            Dim intRows As Integer = mtpl.RowCount
            mdgv.CurrentCell = Nothing
            mdgv.ColumnCount = mtpl.Cells.Count
            mdgv.RowCount = If(mtpl.Cells.Count = 0, 0, mlstMRow.Count * intRows)
            For b As Integer = 0 To mlstMRow.Count - 1
                For r As Integer = 0 To intRows - 1
                    Dim dgvRow As DataGridViewRow = mdgv.Rows(b * intRows + r)
                    dgvRow.Visible = mlstMRow(b).mintHeight(r) > 0
                    For c As Integer = 0 To mtpl.Cells.Count - 1
                        dgvRow.Cells(c).Value = mlstMRow(b)(c, r).Text
                    Next
                Next
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
