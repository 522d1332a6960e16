' Stand-in for the commercial reporting library that the reports are built on: the units, sizes
' and styles that src/ sets. It keeps the values and renders nothing.
Namespace Telerik.Reporting.Drawing

    ''' <summary>
    ''' A length in mm, cm or points. Sums and differences take the unit of the left side.
    ''' Value is a Single, as System.Drawing.Font takes it.
    ''' </summary>
    Public Structure Unit
        Private ReadOnly _value As Double
        ' Millimetres in one of this unit; 0 stands for mm, as in a Unit never set.
        Private ReadOnly _mmPerUnit As Double

        Private Sub New(value As Double, mmPerUnit As Double)
            _value = value
            _mmPerUnit = mmPerUnit
        End Sub

        Public ReadOnly Property Value As Single
            Get
                Return CSng(_value)
            End Get
        End Property

        Private ReadOnly Property MmPerUnit As Double
            Get
                Return If(_mmPerUnit = 0, 1, _mmPerUnit)
            End Get
        End Property

        Public Shared Function Mm(value As Double) As Unit
            Return New Unit(value, 1)
        End Function

        Public Shared Function Cm(value As Double) As Unit
            Return New Unit(value, 10)
        End Function

        Public Shared Function Point(value As Double) As Unit
            Return New Unit(value, 25.4 / 72)
        End Function

        Private Shared Function InUnitOf(a As Unit, mm As Double) As Unit
            Return New Unit(mm / a.MmPerUnit, a.MmPerUnit)
        End Function

        Public Shared Operator +(a As Unit, b As Unit) As Unit
            Return InUnitOf(a, a._value * a.MmPerUnit + b._value * b.MmPerUnit)
        End Operator

        Public Shared Operator -(a As Unit, b As Unit) As Unit
            Return InUnitOf(a, a._value * a.MmPerUnit - b._value * b.MmPerUnit)
        End Operator

        Public Shared Operator /(a As Unit, divisor As Double) As Unit
            Return New Unit(a._value / divisor, a.MmPerUnit)
        End Operator
    End Structure

    Public Structure PointU
        Public ReadOnly Property X As Unit
        Public ReadOnly Property Y As Unit

        Public Sub New(x As Unit, y As Unit)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

    Public Structure SizeU
        Public ReadOnly Property Width As Unit
        Public ReadOnly Property Height As Unit

        Public Sub New(width As Unit, height As Unit)
            Me.Width = width
            Me.Height = height
        End Sub
    End Structure

    Public Class MarginsU
        Public Property Left As Unit
        Public Property Right As Unit
        Public Property Top As Unit
        Public Property Bottom As Unit

        Public Sub New(left As Unit, right As Unit, top As Unit, bottom As Unit)
            Me.Left = left
            Me.Right = right
            Me.Top = top
            Me.Bottom = bottom
        End Sub
    End Class

    Public Class PageSettings
        Public Property Landscape As Boolean
        Public Property Margins As MarginsU
        Public Property PaperKind As System.Drawing.Printing.PaperKind
        Public Property PaperSize As SizeU
    End Class

    Public Interface ISelector
    End Interface

    Public Class TypeSelector
        Implements ISelector

        Public ReadOnly Property Type As System.Type

        Public Sub New(type As System.Type)
            Me.Type = type
        End Sub
    End Class

    Public Class StyleRule
        Public ReadOnly Property Selectors As New List(Of ISelector)
        Public ReadOnly Property Style As New Style
    End Class

    Public Class Style
        Public ReadOnly Property Padding As New Padding
        Public ReadOnly Property BorderStyle As New BorderStyle
        Public ReadOnly Property Font As New Font
        Public Property TextAlign As HorizontalAlign
        Public Property VerticalAlign As VerticalAlign
        Public Property LineWidth As Unit
    End Class

    Public Class Padding
        Public Property Left As Unit
        Public Property Right As Unit
        Public Property Top As Unit
        Public Property Bottom As Unit
    End Class

    Public Class BorderStyle
        Public Property [Default] As BorderType
    End Class

    Public Class Font
        Public Property Name As String = "Arial"
        Public Property Size As Unit
    End Class

    Public Enum HorizontalAlign
        ''' <summary>
        ''' Only Center is declared in this stub, while the library's HorizontalAlign also has Left
        ''' and Right.
        ''' </summary>
        Center
    End Enum

    Public Enum VerticalAlign
        Top
        Middle
        Bottom
    End Enum

    Public Enum BorderType
        ''' <summary>
        ''' Only None is declared here, while the library's BorderType also offers Solid and other
        ''' line styles.
        ''' </summary>
        None
    End Enum

    Public Enum ImageSizeMode
        Stretch
    End Enum

End Namespace
