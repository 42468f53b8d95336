' Stand-in for DataDynamics.ActiveReports: a layout read from an embedded rpx, one rendered page,
' printing through PrintDocument, PDF export through PDFsharp and a viewer control.
Imports System.IO
Imports System.Drawing.Printing
Imports PdfSharp.Drawing
Imports DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    ''' <summary>A control of a section; positions and sizes are in 1/100 inch inside the section.</summary>
    Public Class ARControl
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property FontSize As Single = 10
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
    End Class

    Public Class Picture
        Inherits ARControl
        Public Property Image As System.Drawing.Image
    End Class

    ''' <summary>A line from (Left, Top) to (Left + Width, Top + Height).</summary>
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public Property Height As Single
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
        Public Function Contains(ByVal strName As String) As Boolean
            Return mdic.ContainsKey(strName)
        End Function
    End Class

    ''' <summary>The sections in layout order, found by name.</summary>
    Public Class SectionCollection
        Inherits List(Of Section)
        Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
            Get
                Return Find(Function(s) s.Name = strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Sections As New SectionCollection
        Public ReadOnly Document As New Global.DataDynamics.ActiveReports.Document.Document
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Private msngMarginL, msngMarginT As Single

        ''' <summary>
        ''' Reads the rpx resource strName of typ's assembly: a Report element (page size, margins, font)
        ''' holding one element per section, named by its class, holding one element per control;
        ''' attributes set the properties of the same name.
        ''' </summary>
        Public Sub LoadLayout(ByVal typ As Type, ByVal strName As String)
            Dim xRpt As XElement
            Using st As Stream = typ.Assembly.GetManifestResourceStream(strName)
                xRpt = XElement.Load(st)
            End Using
            Document.PageWidth = CSng(xRpt.@PageWidth)
            Document.PageHeight = CSng(xRpt.@PageHeight)
            Document.FontName = xRpt.@FontName
            msngMarginL = CSng(xRpt.@MarginLeft)
            msngMarginT = CSng(xRpt.@MarginTop)
            For Each xSec As XElement In xRpt.Elements
                Dim sec As Section = CType(fncMake(xSec), Section)
                For Each xCtl As XElement In xSec.Elements
                    sec.Controls.Add(CType(fncMake(xCtl), ARControl))
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Function fncMake(ByVal x As XElement) As Object
            Dim obj As Object = Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & x.Name.LocalName, True))
            For Each a As XAttribute In x.Attributes
                Dim prop = obj.GetType().GetProperty(a.Name.LocalName)
                prop.SetValue(obj, Convert.ChangeType(a.Value, prop.PropertyType, Globalization.CultureInfo.InvariantCulture))
            Next
            Return obj
        End Function

        ''' <summary>
        ''' Raises DataInitialize, then lays the visible sections one under the other on one page: the
        ''' visible controls with their text, or the value of their DataField (PageNumber and PageCount
        ''' give 1), and the picture.
        ''' </summary>
        Public Sub Run()
            ' DataInitialize is raised once and no record loop follows, so every section, Detail
            ' included, is laid out once on a single page. ActiveReports itself fetches records,
            ' repeats Detail for each one and starts new pages as they fill.
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim pg As New Page
            Dim sngY As Single = msngMarginT
            For Each sec As Section In Sections.Where(Function(s) s.Visible)
                For Each ctl As ARControl In sec.Controls.Where(Function(c) c.Visible)
                    Dim itm As New PageItem With {.Bounds = New RectangleF(msngMarginL + ctl.Left, sngY + ctl.Top, ctl.Width, ctl.Height),
                                                  .FontSize = ctl.FontSize, .IsLine = TypeOf ctl Is Line}
                    If TypeOf ctl Is Picture Then
                        itm.Image = CType(ctl, Picture).Image
                        If itm.Image Is Nothing Then Continue For
                    ElseIf ctl.DataField = "PageNumber" Or ctl.DataField = "PageCount" Then
                        itm.Text = "1"
                    ElseIf ctl.DataField <> "" Then
                        itm.Text = If(Fields.Contains(ctl.DataField), CStr(Fields(ctl.DataField).Value), "")
                    Else
                        itm.Text = ctl.Text
                    End If
                    pg.Items.Add(itm)
                Next
                sngY += sec.Height
            Next
            Document.Pages.Add(pg)
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Document

    ''' <summary>A text, an image or a line on a page, in 1/100 inch from the page's corner.</summary>
    Public Class PageItem
        Public Property Bounds As RectangleF
        Public Property Text As String
        Public Property FontSize As Single
        Public Property Image As Image
        Public Property IsLine As Boolean
    End Class

    Public Class Page
        Public ReadOnly Items As New List(Of PageItem)
    End Class

    Public Class Document
        Public ReadOnly Pages As New List(Of Page)
        Public Property PageWidth As Single
        Public Property PageHeight As Single
        Public Property FontName As String

        ''' <summary>Draws page intPage; g's unit must be 1/100 inch (a printer's) or a pixel.</summary>
        Public Sub DrawPage(ByVal g As Graphics, ByVal intPage As Integer)
            g.PageUnit = GraphicsUnit.Display
            For Each itm As PageItem In Pages(intPage).Items
                If itm.Image IsNot Nothing Then
                    g.DrawImage(itm.Image, fncFit(itm))
                ElseIf itm.IsLine Then
                    g.DrawLine(Pens.Black, itm.Bounds.Location, itm.Bounds.Location + itm.Bounds.Size)
                Else
                    Using fnt As New Font(FontName, itm.FontSize)
                        g.DrawString(itm.Text, fnt, Brushes.Black, itm.Bounds.Location)
                    End Using
                End If
            Next
        End Sub

        ''' <summary>The image's place: as large as fits in the item's box, keeping its shape.</summary>
        Friend Function fncFit(ByVal itm As PageItem) As RectangleF
            Dim sngScale As Single = Math.Min(itm.Bounds.Width / itm.Image.Width, itm.Bounds.Height / itm.Image.Height)
            Return New RectangleF(itm.Bounds.X, itm.Bounds.Y, itm.Image.Width * sngScale, itm.Image.Height * sngScale)
        End Function

        ''' <summary>Prints every page to the named printer, or the default one when strPrinter is empty.</summary>
        Public Sub Print(ByVal strPrinter As String)
            Using pd As New PrintDocument With {.PrintController = New StandardPrintController}
                If strPrinter <> "" Then pd.PrinterSettings.PrinterName = strPrinter
                pd.DefaultPageSettings.Landscape = PageWidth > PageHeight
                Dim intPage As Integer = 0
                AddHandler pd.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                             ' Mono misplaces text drawn on a printer, so the page goes as an image.
                                             Using bmp As New Bitmap(CInt(PageWidth * 2), CInt(PageHeight * 2))
                                                 bmp.SetResolution(100, 100)
                                                 Using g As Graphics = Graphics.FromImage(bmp)
                                                     g.Clear(Color.White)
                                                     g.ScaleTransform(2, 2)
                                                     DrawPage(g, intPage)
                                                 End Using
                                                 e.Graphics.DrawImage(bmp, 0, 0, PageWidth, PageHeight)
                                             End Using
                                             intPage += 1
                                             e.HasMorePages = intPage < Pages.Count
                                         End Sub
                pd.Print()
            End Using
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Writes a document as PDF: text drawn with its font (IPA Gothic on Linux), images as PNG.</summary>
    Public Class PdfExport

        Public Sub Export(ByVal doc As Global.DataDynamics.ActiveReports.Document.Document, ByVal strFile As String)
            If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New FileFontResolver
            Const K As Double = 0.72   '1/100 inch to points
            Using pdf As New PdfSharp.Pdf.PdfDocument
                For i As Integer = 0 To doc.Pages.Count - 1
                    Dim pg = pdf.AddPage()
                    pg.Width = XUnit.FromPoint(doc.PageWidth * K)
                    pg.Height = XUnit.FromPoint(doc.PageHeight * K)
                    Using xg As XGraphics = XGraphics.FromPdfPage(pg)
                        For Each itm As PageItem In doc.Pages(i).Items
                            Dim r As RectangleF = If(itm.Image IsNot Nothing, doc.fncFit(itm), itm.Bounds)
                            Dim xr As New XRect(r.X * K, r.Y * K, r.Width * K, r.Height * K)
                            If itm.Image IsNot Nothing Then
                                Dim ms As New MemoryStream
                                itm.Image.Save(ms, Imaging.ImageFormat.Png)
                                ms.Position = 0
                                xg.DrawImage(XImage.FromStream(ms), xr)
                            ElseIf itm.IsLine Then
                                xg.DrawLine(XPens.Black, xr.TopLeft, xr.BottomRight)
                            ElseIf itm.Text <> "" Then
                                xg.DrawString(itm.Text, New XFont(doc.FontName, itm.FontSize), XBrushes.Black, xr, XStringFormats.TopLeft)
                            End If
                        Next
                    End Using
                Next
                pdf.Save(strFile)
            End Using
        End Sub

        ''' <summary>Gives PDFsharp the font file of IPA Gothic for every face.</summary>
        Private Class FileFontResolver
            Implements PdfSharp.Fonts.IFontResolver
            ''' <summary>
            ''' Every family, bold or italic, is drawn with the one ipag font file found under
            ''' /usr/share/fonts, whereas the ActiveReports PDF export uses the font that each
            ''' control names.
            ''' </summary>
            Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As PdfSharp.Fonts.FontResolverInfo Implements PdfSharp.Fonts.IFontResolver.ResolveTypeface
                Return New PdfSharp.Fonts.FontResolverInfo("ipag")
            End Function
            Public Function GetFont(ByVal faceName As String) As Byte() Implements PdfSharp.Fonts.IFontResolver.GetFont
                Return File.ReadAllBytes(Directory.GetFiles("/usr/share/fonts", faceName & ".ttf", SearchOption.AllDirectories)(0))
            End Function
        End Class
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    ''' <summary>Shows the first page of a document at full size, scrolling.</summary>
    Public Class Viewer
        Inherits ScrollableControl
        Private mdoc As Global.DataDynamics.ActiveReports.Document.Document

        Public Sub New()
            AutoScroll = True
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mdoc
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document.Document)
                mdoc = value
                AutoScrollMinSize = New Size(CInt(value.PageWidth), CInt(value.PageHeight))
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mdoc Is Nothing OrElse mdoc.Pages.Count = 0 Then Return
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            ' Only page 0 is ever drawn, with no way to move to another page, unlike the
            ' ActiveReports viewer, which lets the user page through the whole document.
            mdoc.DrawPage(e.Graphics, 0)
        End Sub
    End Class

End Namespace
