' Stand-in for the commercial reporting library that the reports are built on: the report
' items that src/ lays out. It keeps what the report code sets, so the layout can be read back;
' it renders nothing, encodes no barcode and evaluates no binding.
Namespace Telerik.Reporting

    ''' <summary>
    ''' Width, Height and Bottom are read from, and written to, Location and Size.
    ''' </summary>
    Public MustInherit Class ReportItemBase
        Public Property Name As String
        Public Property Location As PointU
        Public Property Size As SizeU
        Public ReadOnly Property Style As New Style

        Public Property Width As Unit
            Get
                Return Size.Width
            End Get
            Set(value As Unit)
                Size = New SizeU(value, Size.Height)
            End Set
        End Property

        Public Property Height As Unit
            Get
                Return Size.Height
            End Get
            Set(value As Unit)
                Size = New SizeU(Size.Width, value)
            End Set
        End Property

        Public ReadOnly Property Bottom As Unit
            Get
                Return Location.Y + Size.Height
            End Get
        End Property
    End Class

    Public Class Report
        Inherits ReportItemBase
        Implements System.ComponentModel.ISupportInitialize

        Public Property DataSource As Object
        Public ReadOnly Property Items As New List(Of ReportItemBase)
        Public ReadOnly Property PageSettings As New PageSettings
        Public ReadOnly Property StyleSheet As New List(Of StyleRule)

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class DetailSection
        Inherits ReportItemBase

        Public ReadOnly Property Items As New List(Of ReportItemBase)
    End Class

    Public Class Panel
        Inherits ReportItemBase

        Public ReadOnly Property Items As New List(Of ReportItemBase)
        Public Property KeepTogether As Boolean
    End Class

    Public Class Barcode
        Inherits ReportItemBase

        Public Property Angle As Double
        Public Property BarAlign As HorizontalAlign
        Public Property Encoder As Barcodes.Encoder
        Public Property [Module] As Unit
        Public Property Stretch As Boolean
        Public Property Value As String
    End Class

    Public MustInherit Class TextItemBase
        Inherits ReportItemBase
    End Class

    Public Class TextBox
        Inherits TextItemBase

        Public Property TextWrap As Boolean
        Public Property Value As String
    End Class

    Public Class HtmlTextBox
        Inherits ReportItemBase
    End Class

    Public Class PictureBox
        Inherits ReportItemBase

        Public ReadOnly Property Bindings As New List(Of Binding)
        Public Property Sizing As ImageSizeMode
    End Class

    ''' <summary>
    ''' Kept as given: an item property and the expression that would fill it.
    ''' </summary>
    Public Class Binding
        Public ReadOnly Property PropertyPath As String
        Public ReadOnly Property Expression As String

        Public Sub New(propertyPath As String, expression As String)
            Me.PropertyPath = propertyPath
            Me.Expression = expression
        End Sub
    End Class

    Public Class ObjectDataSource
        Public Property DataSource As Object
        Public Property Name As String
    End Class

End Namespace

Namespace Telerik.Reporting.Barcodes

    ''' <summary>
    ''' The symbology of a Barcode; this stand-in draws none.
    ''' </summary>
    Public MustInherit Class Encoder
    End Class

    Public Class EAN13Encoder
        Inherits Encoder
    End Class

    Public Class QRCodeEncoder
        Inherits Encoder
    End Class

    Public Class Code128Encoder
        Inherits Encoder
    End Class

End Namespace
