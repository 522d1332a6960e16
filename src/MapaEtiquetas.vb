' Builds a Telerik report that lays out asset labels as EAN-13 barcodes on a grid of rows and
' columns inside Panel1. The constructor takes a Dados object with the layout settings and the
' item list, makes it the report's data source, fixes page and panel sizes in SetDimensoes, then
' passes the items to CriaLinhas. CriaLinhas splits the items into rows and calls CriaColunas once
' per row to place the controls. The string overloads draw only barcodes. The DadosDoBem overloads
' also add text under each barcode and, when Logotipo is set, a picture bound to that field.
' SetDimensoes must run first, because label widths come from Panel1.Width and the vertical
' padding comes from CalculaEspacamentoVert.
Imports Telerik.Reporting.Drawing
Imports Telerik.Reporting.Drawing.Unit
Imports InovarMais.Core
Imports Telerik.Reporting

Public Class MapaEtiquetas

    ''' <summary>
    ''' Holds the settings and items for one report. Lengths are in millimetres, except
    ''' TamanhoTexto_pt, which is in points. The constructor and SetDimensoes change AlturaBarra_mm
    ''' and MargemInf_mm on this same object, so the caller sees the adjusted values.
    ''' </summary>
    Public Class Dados

        ''' <summary>
        ''' One label entry. Codigo becomes the barcode, and Designacao, Atividade, Classificacao
        ''' and Localizacao feed the caption text. Edificio, Piso, Sala and Entidade are copied by
        ''' CriaLinhas but not printed by this code.
        ''' </summary>
        Public Class DadosDoBem

            Public Property Codigo As String
            Public Property Designacao As String
            Public Property Classificacao As String
            Public Property Atividade As String
            Public Property Localizacao As String

            Public Property Edificio As String

            Public Property Piso As String

            Public Property Sala As String
            Public Property Entidade As String


        End Class


        Public Property AlturaBarra_mm As Double
        Public Property NumColunas As Integer
        Public Property MargemEsq_mm As Double
        Public Property MargemDir_mm As Double
        Public Property MargemSup_mm As Double
        Public Property MargemInf_mm As Double

        Public Property LstDados As New List(Of DadosDoBem)

        Public Property ComLegenda As Boolean
        Public Property LarguraPagina_mm As Double = 210


        Public Property Espacamento_vertical_mm As Double = 2

        Public Property Esticar As Boolean

        ''' <summary>
        ''' Half of Espacamento_vertical_mm, used as the top and bottom padding of each barcode. It
        ''' stays at 1 until CalculaEspacamentoVert runs.
        ''' </summary>
        Private Property Espacamento_vertical_div_mm As Double = 1
        Public Sub CalculaEspacamentoVert()
            ' Rounds to two decimals with midpoints away from zero. For example, 2 gives 1, and
            ' 0.25 gives 0.125, which rounds to 0.13.
            Espacamento_vertical_div_mm = Math.Round(Espacamento_vertical_mm / 2, 2, MidpointRounding.AwayFromZero)

        End Sub

        Public Function GetEspacamentoVerticalDiv()
            Return Espacamento_vertical_div_mm
        End Function

        Public Property RollPaper As Boolean

        Public Property ImprimirCodigosDistintos As Boolean
        ''' <summary>
        ''' 5.67 pt is about 2 mm once CreateTextBox converts it. CriaColunas falls back to this
        ''' value when the setting is zero or negative.
        ''' </summary>
        Public Property TamanhoTexto_pt As Double = 5.67

        Public Property Logotipo As Byte()

        Public Property Espacamento_horizontal_mm As Double = 0

        ''' <summary>
        ''' Height in mm of the logo picture. Space for it is reserved under the caption only when
        ''' Logotipo is set.
        ''' </summary>
        Public Property AlturaLogotipo As Double = 14
    End Class

    Public Sub New(D As Dados)

        ' This call is required by the Telerik Reporting Designer.
        InitializeComponent()

        DataSource = D
        ' A logo needs room below the caption, so any bar height under 38 mm is raised to 38
        ' before the page is sized.
        If D.Logotipo IsNot Nothing Then
            If D.AlturaBarra_mm < 38 Then
                D.AlturaBarra_mm = 38
            End If
        End If

        SetDimensoes(D)

        ' When true, every entry goes to the DadosDoBem overload, duplicates included, with
        ' caption and logo. When false, only distinct codes go to the string overload, which draws
        ' barcodes alone.
        If D.ImprimirCodigosDistintos Then
            CriaLinhas(D.LstDados, D.AlturaBarra_mm, D.NumColunas, D)
        Else
            Dim CodigosDistintos As List(Of String) = D.LstDados.Select(Function(x) x.Codigo).Distinct.ToList
            CriaLinhas(CodigosDistintos, D.AlturaBarra_mm, D.NumColunas, D)
        End If


    End Sub

    Private Sub SetDimensoes(D As Dados)

        D.CalculaEspacamentoVert()

        ' Assumes an A4 height of 297 mm. With 10 mm top and bottom margins, 277 mm are usable.
        ' With a 38 mm bar that is 7.29 rows, so 7 whole rows take 266 mm and 11 mm are left over.
        Dim AreaUtilA4_em_mm = 297 - (D.MargemInf_mm + D.MargemSup_mm)
        Dim LinhasNaPagina = AreaUtilA4_em_mm / D.AlturaBarra_mm
        ' AlturaBarra_mm must be positive. With zero, LinhasNaPagina is infinite and CInt throws an
        ' OverflowException.
        Dim LinhaCompleta = CInt(Math.Floor(LinhasNaPagina)) * D.AlturaBarra_mm
        Dim AreaSobrante = AreaUtilA4_em_mm - LinhaCompleta
        ' On sheets, the leftover goes to the bottom margin (10 becomes 21 in the example), so the
        ' body holds only whole rows. Roll paper keeps its margins, because its height is computed
        ' below.
        If Not D.RollPaper Then
            D.MargemInf_mm += AreaSobrante
        End If

        PageSettings.Margins.Left = Mm(D.MargemEsq_mm)
        PageSettings.Margins.Right = Mm(D.MargemDir_mm)
        PageSettings.Margins.Top = Mm(D.MargemSup_mm)
        PageSettings.Margins.Bottom = Mm(D.MargemInf_mm)

        ''Existe algum erro com o Telerik Reporting e margins (à esquerda em impressão a3), por isso, a largura tem que ser proporcional às margens

        Dim LarguraPagina_mm As Double = D.LarguraPagina_mm - (D.MargemEsq_mm + D.MargemDir_mm)

        ' The body width is the page width less the side margins, for example 210 - 10 - 10 = 190.
        ' If the margins use up the whole page, it falls back to 210.
        If LarguraPagina_mm <= 0 Then
            LarguraPagina_mm = 210
        End If

        ' The paper keeps the full page width, while the report and panel take the narrower body
        ' width.
        Dim rLargura As Double = Math.Round(D.LarguraPagina_mm, 2, MidpointRounding.AwayFromZero)

        Dim rAltura As Double = 297

        ' On roll paper, the height grows with the number of rows. Every LstDados entry is
        ' counted, so 25 items in 4 columns give 7 rows, or 7 × 38 + 20 = 286 mm.
        If D.RollPaper = True And D.NumColunas > 0 Then
            Dim nLinha As Double = D.LstDados.Count / D.NumColunas

            nLinha = Math.Ceiling(nLinha)
            rAltura = nLinha * D.AlturaBarra_mm + (D.MargemSup_mm) + (D.MargemInf_mm)
        End If

        ' The paper is never shorter than A4, so the 286 mm in the example becomes 297.
        If rAltura < 297 Then
            rAltura = 297
        End If

        PageSettings.PaperSize = New SizeU(Mm(rLargura), Mm(rAltura))


        PageSettings.PaperKind = System.Drawing.Printing.PaperKind.Custom

        Width = Mm(LarguraPagina_mm)
        Panel1.Width = Mm(LarguraPagina_mm)
        ' Uses the adjusted bottom margin. In the sheet example this is 297 - 31 = 266 mm, exactly
        ' seven rows.
        Panel1.Height = Mm(rAltura - (D.MargemInf_mm + D.MargemSup_mm))

    End Sub

    Private Sub CriaColunas(LstCodigos As List(Of String), Altura As Double, MaxColunas As Integer, NLinha As Integer, D As Dados)

        Dim Enc As New Telerik.Reporting.Barcodes.EAN13Encoder

        Dim nCodigos As Integer = LstCodigos.Count

        Dim WidthLabel As Unit = Panel1.Width

        ' Panel1.Width was set in mm, so WidthLabel.Value is in mm. For example, 190 mm over 4
        ' columns gives 47.5 mm. With no columns, each label takes the whole width.
        If MaxColunas > 0 Then
            WidthLabel = Panel1.Width / MaxColunas
        End If

        'Valor fixo para margem de cada etiqueta
        Dim EspacamentoVert As Double = D.GetEspacamentoVerticalDiv

        For I = 0 To nCodigos - 1
            Dim MaxCaracteresCodigoBarras = 12


            ' Codes shorter than 12 characters get leading zeros to reach the 12 data digits of
            ' EAN-13. Longer codes are left as they are.
            Dim TxBarras As String = LstCodigos(I).PadLeft(MaxCaracteresCodigoBarras, "0"c)
            Dim TxBarCode As New Barcode

            TxBarCode.Angle = 0.0R
            TxBarCode.BarAlign = Telerik.Reporting.Drawing.HorizontalAlign.Center
            TxBarCode.Encoder = Enc
            TxBarCode.Location = New PointU(Mm(WidthLabel.Value * I), Mm(Altura * NLinha))
            TxBarCode.Module = Unit.Point(1.0R)
            TxBarCode.Name = "Barc" & I
            TxBarCode.Stretch = D.Esticar


            TxBarCode.Style.TextAlign = HorizontalAlign.Center
            TxBarCode.Style.VerticalAlign = VerticalAlign.Bottom

            ' The same half-spacing at top and bottom keeps the bars clear of neighbouring rows. A
            ' 2 mm setting leaves 1 mm on each side.
            TxBarCode.Style.Padding.Bottom = Mm(EspacamentoVert)
            TxBarCode.Style.Padding.Top = Mm(EspacamentoVert)


            TxBarCode.Size = New SizeU(Mm(WidthLabel.Value), Mm(Altura))
            TxBarCode.Value = TxBarras

            Panel1.Items.Add(TxBarCode)

        Next


    End Sub

    ''' <summary>
    ''' Função para calcular a largura da string
    ''' </summary>
    ''' <param name="text"></param>
    ''' <param name="F"></param>
    ''' <returns></returns>
    Function MeasureString(text As String, F As Telerik.Reporting.Drawing.Font, graphics As System.Drawing.Graphics) As System.Drawing.SizeF
        ' Builds a GDI font with the report font's name and numeric size in pixel units. The Using
        ' block disposes it once the width has been measured.
        Using Font1 As New System.Drawing.Font(F.Name, F.Size.Value, System.Drawing.GraphicsUnit.Pixel)

            Return graphics.MeasureString(text, Font1)
        End Using

    End Function

    ''' <summary>
    ''' Divide um texto grande por várias linhas para mapas com mais do que uma coluna
    ''' </summary>
    ''' <param name="text"></param>
    ''' <param name="F"></param>
    ''' <param name="Max"></param>
    ''' <returns></returns>
    Private Function SeparaStrings(text As String, F As Telerik.Reporting.Drawing.Font, graphics As System.Drawing.Graphics, Max As Single) As List(Of String)
        ' Breaks text into pieces whose measured width stays near Max. Null or empty text gives an
        ' empty list.
        Dim Txt As String = ""
        Dim RetTexto As New List(Of String)
        If text Is Nothing Then
            Return RetTexto
        End If
        For I = 0 To text.Length - 1

            ' The piece is measured before the current character is added, so a piece can end up
            ' one character wider than Max.
            Dim TamanhoTxt As System.Drawing.SizeF = MeasureString(Txt, F, graphics)
            If TamanhoTxt.Width <= Max Then
                Txt &= text(I)
            End If

            If TamanhoTxt.Width >= Max Or I = (text.Length - 1) Then
                RetTexto.Add(Txt)
                ' A piece that hits Max exactly already holds the current character, so the next
                ' piece starts empty. When it overflowed, the character that did not fit starts
                ' the next piece.
                If TamanhoTxt.Width = Max Then
                    Txt = ""
                Else
                    Txt = text(I)
                    ' Overflowing on the last character: that character starts a line of its own.
                    If TamanhoTxt.Width > Max And I = (text.Length - 1) Then RetTexto.Add(Txt)
                End If
            End If

        Next
        Return RetTexto
    End Function


    ''' <summary>
    ''' Places one row of labels. Each label has a barcode, a caption text box in the padding area
    ''' under the bars, and an optional logo under the caption.
    ''' </summary>
    Private Sub CriaColunas(LstBens As List(Of Dados.DadosDoBem), Altura As Double, MaxColunas As Integer, NLinha As Integer, D As Dados)

        Dim Enc As New Telerik.Reporting.Barcodes.EAN13Encoder

        Dim nCodigos As Integer = LstBens.Count

        Dim WidthLabel As Unit = Panel1.Width

        If MaxColunas > 0 Then
            WidthLabel = Panel1.Width / MaxColunas
        End If

        'Valor fixo para margem de cada etiqueta
        Dim EspacamentoVert As Double = D.GetEspacamentoVerticalDiv

        ' A 1×1 bitmap provides a Graphics object for measuring text. It is disposed with the
        ' bitmap after the loop.
        Dim bp = New System.Drawing.Bitmap(1, 1)
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bp)

        Dim LarguraLogo As Unit = Mm(0)
        Dim AlturaLogo As Unit = Mm(0)

        If Not D.Logotipo Is Nothing Then
            ' The picture takes the label width less the horizontal spacing, and AlturaLogotipo as
            ' its height.
            LarguraLogo = Mm(WidthLabel.Value - D.Espacamento_horizontal_mm)
            AlturaLogo = Mm(D.AlturaLogotipo)
        End If

        Dim Espacamento_hor_mm As Unit = Mm(D.Espacamento_horizontal_mm)

        Dim Margem_horizontal_half As Unit = Mm(D.Espacamento_horizontal_mm / 2)

        For I = 0 To nCodigos - 1
            Dim MaxCaracteresCodigoBarras = 12

            Dim Bem As Dados.DadosDoBem = LstBens(I)

            Dim TxBarras As String = LstBens(I).Codigo.PadLeft(MaxCaracteresCodigoBarras, "0"c)
            Dim TxBarCode As New Barcode

            TxBarCode.Angle = 0.0R
            TxBarCode.BarAlign = Telerik.Reporting.Drawing.HorizontalAlign.Center
            TxBarCode.Encoder = Enc
            ' Half the horizontal spacing on the left, plus a width reduced by the full spacing,
            ' leaves equal gaps on both sides. With 47.5 mm labels and 2 mm spacing, the barcode
            ' spans 1 to 46.5 mm.
            TxBarCode.Location = New PointU(Mm(WidthLabel.Value * I) + Margem_horizontal_half, Mm(Altura * NLinha))
            TxBarCode.Module = Unit.Point(1.0R)
            TxBarCode.Name = "Barc" & I & "_" & NLinha
            TxBarCode.Stretch = D.Esticar


            TxBarCode.Style.TextAlign = HorizontalAlign.Center
            TxBarCode.Style.VerticalAlign = VerticalAlign.Bottom

            ' The bottom padding reserves the caption and logo area under the bars. With spacing 1
            ' and a 14 mm logo, that is 12 + 1 + 14 = 27 mm, or 6 + 1 + 14 = 21 mm when there is
            ' no Localizacao.
            TxBarCode.Style.Padding.Bottom = Mm(12 + EspacamentoVert) + AlturaLogo
            If String.IsNullOrEmpty(Bem.Localizacao) Then
                TxBarCode.Style.Padding.Bottom = Mm(6 + EspacamentoVert) + AlturaLogo
            End If

            TxBarCode.Style.Padding.Top = Mm(0 + EspacamentoVert)


            TxBarCode.Size = New SizeU(Mm(WidthLabel.Value) - Espacamento_hor_mm, Mm(Altura))
            TxBarCode.Value = TxBarras

            ' The caption fills the padding minus the logo and starts where the padding starts. In
            ' the 38 mm example, it is 13 mm tall and begins 11 mm below the label top.
            Dim TextoSize As New SizeU(TxBarCode.Size.Width, TxBarCode.Style.Padding.Bottom - AlturaLogo) ''altura do padding
            Dim TopoTexto As Unit = TxBarCode.Bottom - TxBarCode.Style.Padding.Bottom
            Dim LocalTexto As New PointU(TxBarCode.Location.X, TopoTexto)

            Dim TamanhoTexto_pt As Double = If(D.TamanhoTexto_pt <= 0, 5.67, D.TamanhoTexto_pt)
            Dim TxDesignacao As TextBox = CreateTextBox("TxtDesignacao" & I & "_" & NLinha, "", HorizontalAlign.Center, VerticalAlign.Top, LocalTexto, TextoSize, TamanhoTexto_pt, 0, 0)

            ' Localizacao is limited to two lines.
            Dim LstLocalizacao As List(Of String) = SeparaStrings(Bem.Localizacao, TxDesignacao.Style.Font, g, TxDesignacao.Width.Value - 6)

            If LstLocalizacao.Count > 2 Then
                LstLocalizacao = LstLocalizacao.GetRange(0, 2)
            End If

            Dim LstDescritor As List(Of String) = SeparaStrings(Bem.Designacao, TxDesignacao.Style.Font, g, TxDesignacao.Width.Value - 6)

            ' Designacao may use three lines when Localizacao needs at most one line, and only two
            ' otherwise.
            If LstDescritor.Count > 2 Then
                If LstLocalizacao.Count <= 1 Then
                    LstDescritor = LstDescritor.GetRange(0, 3)
                Else

                    LstDescritor = LstDescritor.GetRange(0, 2)

                End If
            End If

            Dim Texto As String = String.Join(vbCrLf, LstDescritor)
            Dim LstAtividadeClassificacao As New List(Of String)

            If Not String.IsNullOrEmpty(Bem.Atividade) Then
                LstAtividadeClassificacao.Add("AT." & Bem.Atividade)
            End If
            If Not String.IsNullOrEmpty(Bem.Classificacao) Then
                LstAtividadeClassificacao.Add(Bem.Classificacao)
            End If

            ' The caption order is designation lines, then one line with "AT." plus Atividade and
            ' Classificacao joined by a comma, then location lines. That middle line is empty when
            ' both fields are empty.
            Texto &= vbCrLf & String.Join(", ", LstAtividadeClassificacao)

            Texto &= vbCrLf & String.Join(vbCrLf, LstLocalizacao)

            TxDesignacao.Value = Texto

            Panel1.Items.Add(TxBarCode)
            Panel1.Items.Add(TxDesignacao)


            If Not D.Logotipo Is Nothing Then
                ''Foi necessário colocar aqui a conversão para inteiro porque a reportview colocava a propriedade sizing a zoom
                'Contudo quando se passa para inches dá erro
                Dim img = CriaLogotipo(LarguraLogo.Value, AlturaLogo.Value)
                ' The logo sits right below the caption, filling the bottom of the reserved
                ' padding.
                img.Location = New PointU(TxBarCode.Location.X, TxDesignacao.Location.Y + TxDesignacao.Height)
                Panel1.Items.Add(img)
            End If


        Next

        g.Dispose()
        bp.Dispose()

    End Sub
    ''' <summary>
    ''' Groups codes into rows of MaxColunas, and the last row takes what remains. Ten codes in 4
    ''' columns give rows of 4, 4 and 2. When MaxColunas is zero or less, every code gets its own
    ''' row. An empty list adds nothing.
    ''' </summary>
    Private Sub CriaLinhas(LstCodigos As List(Of String), Altura As Double, MaxColunas As Integer, D As Dados)
        Dim Coluna As Integer = 0
        Dim NLinha As Integer = 0
        Dim CodigoIndex As Integer = 0

        Dim LstCodigosTemp As New List(Of String)
        Dim nTotalCodigos As Integer = LstCodigos.Count - CodigoIndex


        For Each Item As String In LstCodigos
            LstCodigosTemp.Add(Item)
            Coluna += 1
            CodigoIndex += 1

            ' Caps the count for the current row, so it is MaxColunas unless fewer codes remain.
            If nTotalCodigos > MaxColunas Then
                nTotalCodigos = MaxColunas
            End If

            If Coluna >= nTotalCodigos Then
                CriaColunas(LstCodigosTemp, Altura, MaxColunas, NLinha, D)
                Coluna = 0
                NLinha += 1
                LstCodigosTemp.Clear()
                nTotalCodigos = LstCodigos.Count - CodigoIndex

            End If

        Next

    End Sub


    ''' <summary>
    ''' Same grouping as the string overload. Each entry is copied into a new DadosDoBem before it
    ''' joins the row list.
    ''' </summary>
    Private Sub CriaLinhas(LstBens As List(Of Dados.DadosDoBem), Altura As Double, MaxColunas As Integer, D As Dados)
        Dim Coluna As Integer = 0
        Dim NLinha As Integer = 0
        Dim CodigoIndex As Integer = 0

        Dim LstCodigosTemp As New List(Of Dados.DadosDoBem)
        Dim nTotalCodigos As Integer = LstBens.Count - CodigoIndex


        For Each Item As Dados.DadosDoBem In LstBens

            Dim B As New Dados.DadosDoBem

            B.Codigo = Item.Codigo
            B.Designacao = Item.Designacao
            B.Atividade = Item.Atividade
            B.Classificacao = Item.Classificacao
            B.Localizacao = Item.Localizacao
            B.Edificio = Item.Edificio
            B.Piso = Item.Piso
            B.Sala = Item.Sala
            B.Entidade = Item.Entidade

            LstCodigosTemp.Add(B)

            Coluna += 1
            CodigoIndex += 1

            If nTotalCodigos > MaxColunas Then
                nTotalCodigos = MaxColunas
            End If

            If Coluna >= nTotalCodigos Then
                CriaColunas(LstCodigosTemp, Altura, MaxColunas, NLinha, D)
                Coluna = 0
                NLinha += 1
                LstCodigosTemp.Clear()
                nTotalCodigos = LstBens.Count - CodigoIndex

            End If

        Next

    End Sub
    Private Function CreateTextBox(
                                  Name As String,
                                  Valor As String,
                                  HorizontalAlign As Telerik.Reporting.Drawing.HorizontalAlign,
                                  VerticalAlign As Telerik.Reporting.Drawing.VerticalAlign,
                                  Location As PointU,
                                  Size As SizeU,
                                  TamanhoTexto_pt As Double,
                                  paddingLeft As Integer,
                                  paddingRight As Integer) As TextBox

        Dim TextBox As New TextBox

        TextBox.Location = Location
        TextBox.Name = Name
        TextBox.Size = Size
        ' With wrapping off, line breaks come only from the vbCrLf joins in CriaColunas.
        TextBox.TextWrap = False
        ' One point is 25.4/72 mm, so the default 5.67 pt becomes about 2 mm.
        Dim Tamanho_mm As Double = Math.Round(0.3527777778 * TamanhoTexto_pt, 10, MidpointRounding.AwayFromZero)
        TextBox.Style.Font.Size = Mm(Tamanho_mm)
        TextBox.Style.Padding.Left = Unit.Point(paddingLeft)
        TextBox.Style.Padding.Right = Unit.Point(paddingRight)
        TextBox.Style.TextAlign = HorizontalAlign
        TextBox.Style.VerticalAlign = VerticalAlign
        TextBox.Value = Valor
        Return TextBox
    End Function

    ''' <summary>
    ''' The caller passes the logo size in mm, and it is rounded to whole millimetres on the way in.
    ''' The caller also replaces the zero location set here.
    ''' </summary>
    Private Function CriaLogotipo(largura_mm As Integer, altura_mm As Integer) As PictureBox

        Dim P As New PictureBox
        ' The picture's Value is bound to the Logotipo field of the report's data source, the
        ' Dados object set in the constructor.
        P.Bindings.Add(New Telerik.Reporting.Binding("Value", "=Fields.Logotipo"))
        P.Location = New PointU(Mm(0.0R), Mm(0.0R))
        P.Name = "PB_foto"
        P.Size = New SizeU(Mm(largura_mm), Mm(altura_mm))
        P.Sizing = Telerik.Reporting.Drawing.ImageSizeMode.Stretch

        Return P
    End Function


End Class
