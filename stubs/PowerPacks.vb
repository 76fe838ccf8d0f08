' Stand-in for Microsoft.VisualBasic.PowerPacks (line shapes and the VB6 Printer), which is not on
' this machine and no registry serves: only the members that RENLETO calls. The printer is a
' device, so Printer draws its pages into PNG files in the folder that the setting
' RENLETO_PRINTER_DIR names (default: renleto-printer under the temporary folder).
Imports System.Drawing.Imaging
Imports System.IO

Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property BorderColor As Color = SystemColors.WindowText

        Friend MustOverride Sub Draw(ByVal g As Graphics)
    End Class

    Public Class LineShape
        Inherits Shape

        Public Property X1 As Integer
        Public Property X2 As Integer
        Public Property Y1 As Integer
        Public Property Y2 As Integer

        Friend Overrides Sub Draw(ByVal g As Graphics)
            Using objPen As New Pen(BorderColor)
                g.DrawLine(objPen, X1, Y1, X2, Y2)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Holds the shapes of a form and draws them on the form's own surface, behind its controls.
    ''' </summary>
    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As New List(Of Shape)

        Public Sub New()
            ' No window of its own, which would cover the controls beside it.
            Visible = False
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If Parent IsNot Nothing Then AddHandler Parent.Paint, AddressOf Parent_Paint
        End Sub

        Private Sub Parent_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
            For Each objShape As Shape In Shapes
                objShape.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace

Namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

    ''' <summary>
    ''' The VB6 Printer: Print draws text at CurrentX, CurrentY in ScaleWidth x ScaleHeight units
    ''' of the page; NewPage starts a page; EndDoc writes the pages out.
    ''' </summary>
    Public Class Printer

        Private Const mconDpi As Integer = 100
        Private ReadOnly mliPages As New List(Of Bitmap)
        Private mobjPage As Graphics

        Public Property Font As Font = New Font(FontFamily.GenericMonospace, 10)
        Public Property Orientation As Short = 1
        Public Property PaperSize As Short = 9
        Public Property ScaleWidth As Single = 140
        Public Property ScaleHeight As Single = 50
        Public Property CurrentX As Single
        Public Property CurrentY As Single

        Public Property FontSize As Single
            Get
                Return Font.Size
            End Get
            Set(ByVal value As Single)
                Font = New Font(Font.FontFamily, value, Font.Style)
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return Font.Bold
            End Get
            Set(ByVal value As Boolean)
                Font = New Font(Font, If(value, Font.Style Or FontStyle.Bold, Font.Style And Not FontStyle.Bold))
            End Set
        End Property

        Public Sub Print(ByVal Text As String)
            If mobjPage Is Nothing Then StartPage()
            Dim sngUnitX As Single = mliPages(mliPages.Count - 1).Width / ScaleWidth
            Dim sngUnitY As Single = mliPages(mliPages.Count - 1).Height / ScaleHeight
            mobjPage.DrawString(Text, Font, Brushes.Black, CurrentX * sngUnitX, CurrentY * sngUnitY)
            ' As in VB6, the next Print starts on the following line.
            CurrentX = 0
            CurrentY += mobjPage.MeasureString("X", Font).Height / sngUnitY
        End Sub

        Public Sub NewPage()
            StartPage()
            CurrentX = 0
            CurrentY = 0
        End Sub

        Private Sub StartPage()
            ' Paper size 9 is A4 (210 x 297 mm), anything else Letter; orientation 2 is landscape.
            Dim objSize As Size = If(PaperSize = 9, New Size(827, 1169), New Size(850, 1100))
            If Orientation = 2 Then objSize = New Size(objSize.Height, objSize.Width)
            Dim objBitmap As New Bitmap(objSize.Width, objSize.Height)
            objBitmap.SetResolution(mconDpi, mconDpi)
            If mobjPage IsNot Nothing Then mobjPage.Dispose()
            mobjPage = Graphics.FromImage(objBitmap)
            mobjPage.Clear(Color.White)
            mliPages.Add(objBitmap)
        End Sub

        Public Sub EndDoc()
            Dim strFolder As String = Environment.GetEnvironmentVariable("RENLETO_PRINTER_DIR")
            If String.IsNullOrEmpty(strFolder) Then strFolder = Path.Combine(Path.GetTempPath(), "renleto-printer")
            Directory.CreateDirectory(strFolder)
            Dim strJob As String = Date.Now.ToString("yyyyMMdd-HHmmss-fff")
            If mobjPage IsNot Nothing Then mobjPage.Dispose()
            mobjPage = Nothing
            For intPage As Integer = 0 To mliPages.Count - 1
                mliPages(intPage).Save(Path.Combine(strFolder, String.Format("{0}-page{1}.png", strJob, intPage + 1)), ImageFormat.Png)
                mliPages(intPage).Dispose()
            Next
            mliPages.Clear()
        End Sub

    End Class

End Namespace
