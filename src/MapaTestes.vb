''' <summary>
''' Lays out a landscape A4 report page of EAN-13 barcodes in a grid, built from a list of numeric
''' codes. The constructor first runs the designer setup. It then sizes the page and Panel1 from the
''' margins and splits the codes into rows. Each row is turned into barcode cells added to Panel1.
''' The QR and Code 128 barcodes from the designer keep their fixed values and stay in the panel
''' beside the generated ones. Dados carries the codes, the bar height, the column count and the
''' margins, all in millimetres.
''' </summary>
Public Class MapaTestes
    Inherits Telerik.Reporting.Report

    Private Sub InitializeComponent()
    Dim qrcodeEncoder10 As Telerik.Reporting.Barcodes.QRCodeEncoder = New Telerik.Reporting.Barcodes.QRCodeEncoder()
    Dim code128Encoder2 As Telerik.Reporting.Barcodes.Code128Encoder = New Telerik.Reporting.Barcodes.Code128Encoder()

    Dim styleRule4 As Telerik.Reporting.Drawing.StyleRule = New Telerik.Reporting.Drawing.StyleRule()
    Me.detail = New Telerik.Reporting.DetailSection()
    Me.Panel1 = New Telerik.Reporting.Panel()
    Me.Barcode1 = New Telerik.Reporting.Barcode()
    Me.Barcode2 = New Telerik.Reporting.Barcode()
    CType(Me,System.ComponentModel.ISupportInitialize).BeginInit
    '
    'detail
    '
    Me.detail.Height = Telerik.Reporting.Drawing.Unit.Cm(13.90000057220459)
    Me.detail.Items.AddRange(New Telerik.Reporting.ReportItemBase() {
            Me.Panel1})
    Me.detail.Name = "detail"
    '
    'Panel1
    '
    Me.Panel1.Items.AddRange(New Telerik.Reporting.ReportItemBase() {
            Me.Barcode1,
            Me.Barcode2})
    Me.Panel1.Location = New Telerik.Reporting.Drawing.PointU(Telerik.Reporting.Drawing.Unit.Cm(0.0001000221527647227R), Telerik.Reporting.Drawing.Unit.Cm(9.992122068069875E-05R))
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New Telerik.Reporting.Drawing.SizeU(Telerik.Reporting.Drawing.Unit.Cm(22.999900817871094R), Telerik.Reporting.Drawing.Unit.Cm(13.899900436401367R))
    Me.Panel1.Style.BorderStyle.Default = Telerik.Reporting.Drawing.BorderType.None
    '
    'Barcode1
    '
    Me.Barcode1.Encoder = qrcodeEncoder10
    Me.Barcode1.Location = New Telerik.Reporting.Drawing.PointU(Telerik.Reporting.Drawing.Unit.Cm(0R), Telerik.Reporting.Drawing.Unit.Cm(0R))
    Me.Barcode1.Name = "Barcode1"
    Me.Barcode1.Size = New Telerik.Reporting.Drawing.SizeU(Telerik.Reporting.Drawing.Unit.Cm(5.800000190734863R), Telerik.Reporting.Drawing.Unit.Cm(5.600000858306885R))
    Me.Barcode1.Stretch = True
    Me.Barcode1.Value = "C123456A2016M05N04R1P011M017F111V1500400,55F119V100,00F121V300600,66F123V50800," &
    "44F129V40000,33F153V800,12F242V60200,22F280V70000,10T2022902,42"
    '
    'Barcode2
    '
    Me.Barcode2.BarAlign = Telerik.Reporting.Drawing.HorizontalAlign.Center
    Me.Barcode2.Encoder = code128Encoder2
    Me.Barcode2.Location = New Telerik.Reporting.Drawing.PointU(Telerik.Reporting.Drawing.Unit.Cm(0.5999000668525696R), Telerik.Reporting.Drawing.Unit.Cm(6.299899578094482R))
    Me.Barcode2.Module = Telerik.Reporting.Drawing.Unit.Point(1R)
    Me.Barcode2.Name = "Barcode2"
    Me.Barcode2.Size = New Telerik.Reporting.Drawing.SizeU(Telerik.Reporting.Drawing.Unit.Cm(20.200000762939453R), Telerik.Reporting.Drawing.Unit.Cm(1.9000002145767212R))
    Me.Barcode2.Stretch = True
    Me.Barcode2.Style.Font.Size = Telerik.Reporting.Drawing.Unit.Point(6R)
    Me.Barcode2.Style.LineWidth = Telerik.Reporting.Drawing.Unit.Point(1R)
    Me.Barcode2.Style.VerticalAlign = Telerik.Reporting.Drawing.VerticalAlign.Middle
    Me.Barcode2.Value = "C123456A2016M05N04R1P011M017F111V1500400,55F119V100,00F121V300600,66F123V50800,"& _
    "44F129V40000,33F153V800,12F242V60200,22F280V70000,10T2022902,42"
    '
    'MapaTestes
    '
    Me.Items.AddRange(New Telerik.Reporting.ReportItemBase() {Me.detail})
    Me.Name = "MapaTestes"
    Me.PageSettings.Landscape = True
    Me.PageSettings.Margins = New Telerik.Reporting.Drawing.MarginsU(Telerik.Reporting.Drawing.Unit.Mm(10R), Telerik.Reporting.Drawing.Unit.Mm(10R), Telerik.Reporting.Drawing.Unit.Mm(10R), Telerik.Reporting.Drawing.Unit.Mm(10R))
    Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
    styleRule4.Selectors.AddRange(New Telerik.Reporting.Drawing.ISelector() {New Telerik.Reporting.Drawing.TypeSelector(GetType(Telerik.Reporting.TextItemBase)), New Telerik.Reporting.Drawing.TypeSelector(GetType(Telerik.Reporting.HtmlTextBox))})
    styleRule4.Style.Padding.Left = Telerik.Reporting.Drawing.Unit.Point(2R)
    styleRule4.Style.Padding.Right = Telerik.Reporting.Drawing.Unit.Point(2R)
    Me.StyleSheet.AddRange(New Telerik.Reporting.Drawing.StyleRule() {styleRule4})
    Me.Width = Telerik.Reporting.Drawing.Unit.Cm(23.80000114440918R)
    CType(Me,System.ComponentModel.ISupportInitialize).EndInit
    End Sub
    Friend WithEvents detail As Telerik.Reporting.DetailSection
    Friend WithEvents Panel1 As Telerik.Reporting.Panel
    Friend WithEvents Barcode1 As Telerik.Reporting.Barcode
    Friend WithEvents Barcode2 As Telerik.Reporting.Barcode

    ''' <summary>
    ''' Runs the designer layout first, so the margins and width set afterwards replace its fixed
    ''' values.
    ''' </summary>
    Public Sub New(ByVal D As Dados)
        InitializeComponent()
        Me.DataSource = D
        ' Must run before CriaLinhas, because cell width is derived from Panel1.Width set here.
        SetDimensoes(D)
        CriaLinhas(D.LstCodigos, D.AlturaBarra_mm, D.NumColunas)
    End Sub
    Private Sub SetDimensoes(ByVal D As Dados)
        Me.PageSettings.Margins.Left = Telerik.Reporting.Drawing.Unit.Mm(D.MargemEsq_mm)
        Me.PageSettings.Margins.Right = Telerik.Reporting.Drawing.Unit.Mm(D.MargemDir_mm)
        Me.PageSettings.Margins.Top = Telerik.Reporting.Drawing.Unit.Mm(D.MargemSup_mm)
        Me.PageSettings.Margins.Bottom = Telerik.Reporting.Drawing.Unit.Mm(D.MargemInf_mm)
        ' The page is A4 landscape, so printable width is 297 mm less both side margins, e.g.
        ' 10 + 10 mm margins give 277 mm.
        Dim LarguraImpressao_mm = 297 - (D.MargemEsq_mm + D.MargemDir_mm)
        Me.Width = Telerik.Reporting.Drawing.Unit.Mm(LarguraImpressao_mm)
        ' Only Panel1's width follows the margins; its height stays as set in the designer.
        Me.Panel1.Width = Telerik.Reporting.Drawing.Unit.Mm(LarguraImpressao_mm)
    End Sub
    Private Sub CriaColunas(ByVal LstCodigos As List(Of String), ByVal Altura As Double, ByVal MaxColunas As Integer, ByVal NLinha As Integer)
        Dim eanEncoder As New Telerik.Reporting.Barcodes.EAN13Encoder
        Dim NumCodigos = LstCodigos.Count
        ' With no column count above zero, each cell takes the whole panel width.
        Dim LarguraCelula As Telerik.Reporting.Drawing.Unit = Me.Panel1.Width

        If MaxColunas > 0 Then
            LarguraCelula = Me.Panel1.Width / MaxColunas
        End If

        ' a is the position within this row only, so every row starts again at the left edge.
        For a = 0 To NumCodigos - 1

            Dim BarCodeLen = 12
            ' Pads to the 12 data digits of EAN-13, whose thirteenth digit is the check digit.
            ' Longer codes are not cut.
            Dim BarCode = LstCodigos(a).PadLeft(BarCodeLen, "0"c)

            Dim BarCodeItem As New Telerik.Reporting.Barcode
            BarCodeItem.Angle = 0R
            BarCodeItem.BarAlign = Telerik.Reporting.Drawing.HorizontalAlign.Center
            ' All barcodes in one row share the single EAN-13 encoder created at the top of this
            ' call.
            BarCodeItem.Encoder = eanEncoder
            ' X is cell width times column, Y is bar height times row. With 277 mm and 4 columns,
            ' column 2 starts at 138.5 mm.
            BarCodeItem.Location = New Telerik.Reporting.Drawing.PointU(Telerik.Reporting.Drawing.Unit.Mm(LarguraCelula.Value * a), Telerik.Reporting.Drawing.Unit.Mm(Altura * NLinha))
            BarCodeItem.Module = Telerik.Reporting.Drawing.Unit.Point(1.0R)
            BarCodeItem.Name = "Barc" & a
            BarCodeItem.Stretch = False
            BarCodeItem.Style.TextAlign = Telerik.Reporting.Drawing.HorizontalAlign.Center
            BarCodeItem.Style.VerticalAlign = Telerik.Reporting.Drawing.VerticalAlign.Bottom
            BarCodeItem.Style.Padding.Bottom = Telerik.Reporting.Drawing.Unit.Mm(2)
            BarCodeItem.Style.Padding.Top = Telerik.Reporting.Drawing.Unit.Mm(2)
            ' Each cell is one column wide and one bar height tall, so rows stack without gaps:
            ' with Altura 30, row 2 spans 60 to 90 mm.
            BarCodeItem.Size = New Telerik.Reporting.Drawing.SizeU(Telerik.Reporting.Drawing.Unit.Mm(LarguraCelula.Value), Telerik.Reporting.Drawing.Unit.Mm(Altura))
            BarCodeItem.Value = BarCode

            Me.Panel1.Items.Add(BarCodeItem)
        Next

    End Sub
    ''' <summary>
    ''' Splits the codes into rows of MaxColunas, leaving the remainder for the last row: 7 codes in
    ''' 3 columns give rows of 3, 3 and 1. With MaxColunas zero or less, each code gets its own row.
    ''' </summary>
    Private Sub CriaLinhas(ByVal LstCodigos As List(Of String), ByVal Altura As Double, ByVal MaxColunas As Integer)

        Dim Coluna As Integer = 0
        Dim NumLinha As Integer = 0
        Dim CodigosUsados As Integer = 0
        Dim tmpCodigos As New List(Of String)

        ' Starts as the full count because no codes are used yet. An empty list skips the loop and
        ' adds no barcodes.
        Dim NumCodigos = LstCodigos.Count - CodigosUsados

        For Each Codigo In LstCodigos
            tmpCodigos.Add(Codigo)
            Coluna = Coluna + 1
            CodigosUsados += 1
            If NumCodigos > MaxColunas Then
                NumCodigos = MaxColunas
            End If
            ' A row is emitted once it holds the capped count, so a short last row is flushed by
            ' its final code.
            If Coluna >= NumCodigos Then
                CriaColunas(tmpCodigos, Altura, MaxColunas, NumLinha)
                Coluna = 0
                NumLinha = NumLinha + 1
                ' Reusing the list is possible because CriaColunas has already copied each code
                ' into a barcode item before returning.
                tmpCodigos.Clear()
                ' Codes still left after this row, capped to MaxColunas on the next pass.
                NumCodigos = LstCodigos.Count - CodigosUsados
            End If
        Next

    End Sub
    Public Class Dados
        ''' <summary>
        ''' Starts as an empty list, so callers can add codes without creating one.
        ''' </summary>
        Property LstCodigos As New List(Of String)
        ''' <summary>
        ''' Row height in mm. It is also the vertical step from one row to the next.
        ''' </summary>
        Property AlturaBarra_mm As Double
        Property NumColunas As Integer
        Property MargemEsq_mm As Double
        Property MargemDir_mm As Double
        Property MargemSup_mm As Double
        Property MargemInf_mm As Double
    End Class

End Class
