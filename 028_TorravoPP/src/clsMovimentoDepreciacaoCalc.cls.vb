' Computes the depreciation amount of one item for a period, using one of two methods chosen by
' MetodoDeprecicao. The caller sets the inputs through write-only properties and then calls
' ValorDepreciacaoApurada. The produced-units path uses only the depreciable value, useful life
' and quantity produced. The day-based path also reads the database for the last posted
' depreciation date and the item's start date. It then counts days on 30-day months and applies a
' rate of one over the useful life, spread over 360 days. The private fields carry the
' intermediate dates and day count between these steps.
Imports SULibrary
Imports VBLibrary

Public Class clsMovimentoDepreciacaoCalc
    Private glfCdItem As Integer
    Private glfValorDepreciavel As Decimal
    Private glfVidaUtil As Decimal
    Private glfDepreciacaoAcumulada As Decimal
    Private glfQuantidadeProduzida As Decimal
    Private glfQuantidadeDias As Short
    Private glfDataReferencia As Date
    Private glfDataFimDepreciacaoApurada As Date 'CR-0492
    Private glfMetodoDeprecicao As Enum_MetodoDepreciacao
    Private glfDtUltimaDepreciacao As Date
    Private glfDtInicioDepreciacao As Date

    Public WriteOnly Property CdItem() As Integer
        Set(value As Integer)
            glfCdItem = value
        End Set
    End Property

    Public WriteOnly Property ValorDepreciavel() As Decimal
        Set(ByVal Value As Decimal)
            glfValorDepreciavel = Value
        End Set
    End Property

    Public WriteOnly Property VidaUtil() As Decimal
        Set(ByVal Value As Decimal)
            glfVidaUtil = Value
        End Set
    End Property

    Public WriteOnly Property QuantidadeProduzida() As Decimal
        Set(ByVal Value As Decimal)
            glfQuantidadeProduzida = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is narrowed into a Short field, and the day-based path of ValorDepreciacaoApurada
    ''' overwrites it with its own count before it is read.
    ''' </summary>
    Public WriteOnly Property QuantidadeDias() As Decimal
        Set(ByVal Value As Decimal)
            glfQuantidadeDias = Value
        End Set
    End Property

    Public WriteOnly Property DataReferencia() As Date
        Set(ByVal Value As Date)
            glfDataReferencia = Value
        End Set
    End Property


    'INICIO.... CR-0492'
    Public WriteOnly Property DataFimDepreciacaoApurada() As Date
        Set(ByVal Value As Date)
            glfDataFimDepreciacaoApurada = Value
        End Set
    End Property
    'FIM.... CR-0492'

    Public WriteOnly Property MetodoDeprecicao() As Enum_MetodoDepreciacao
        Set(ByVal value As Enum_MetodoDepreciacao)
            glfMetodoDeprecicao = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 and stays 0 when the day-based start date falls after DataFimDepreciacaoApurada,
    ''' so nothing is depreciated past that date.
    ''' </summary>
    Public Function ValorDepreciacaoApurada() As Decimal

        ValorDepreciacaoApurada = 0

        If glfMetodoDeprecicao = Enum_MetodoDepreciacao.Unidades_Produzidas Then

            ValorDepreciacaoApurada = CalculaDepreciacaoMetodoUnidadesProduzidas()

        Else

            'SE ENTROU NESTE ELSE É PORQUE O MÉTODO É BASEADO EM DIAS E NÃO EM QUANTIDADE PRODUZIDA'

            glfDtUltimaDepreciacao = RetornaDataUltimaDepreciacao(glfCdItem)

            glfDtInicioDepreciacao = FunRetornaDtInicioDepreciacao()

            ' Depreciation resumes on the day after the last posted one, so a start of 15 Jan
            ' becomes 1 Apr when the last posting is dated 31 Mar. An earlier last posting leaves
            ' the start as found.
            If glfDtUltimaDepreciacao > glfDtInicioDepreciacao Then
                glfDtInicioDepreciacao = VB6VariantMethods.DateAdd6("d", 1, glfDtUltimaDepreciacao)
            End If

            ' Must run after the start date is final, because the day count is measured from
            ' glfDtInicioDepreciacao.
            glfQuantidadeDias = RetornaDiasUltimaDepreciacao()

            If glfDtInicioDepreciacao > VB6Methods.CDate6(glfDataFimDepreciacaoApurada) Then Exit Function

            ValorDepreciacaoApurada = CalculaDepreciacaoMetodoQuotasContantes()

        End If

    End Function

    Private Function CalculaDepreciacaoMetodoQuotasContantes() As Decimal
        ' Example: a value of 36000 with a useful life of 5 gives a rate of 0.2, so 36000 × 0.2 /
        ' 360 × 30 days = 600.00 after rounding to two places.
        CalculaDepreciacaoMetodoQuotasContantes = VB6Methods.Round6((glfValorDepreciavel * CalculaPercentualDepreciacaoMetodoQuotasContantes()) / 360 * glfQuantidadeDias, 2)
    End Function

    ''' <summary>
    ''' A useful life of zero or less yields 0 instead of dividing. Example: 10000 over a life of
    ''' 2000 units with 150 produced gives 5 × 150 = 750.00.
    ''' </summary>
    Private Function CalculaDepreciacaoMetodoUnidadesProduzidas() As Decimal
        CalculaDepreciacaoMetodoUnidadesProduzidas = 0

        If glfVidaUtil > 0 Then
            CalculaDepreciacaoMetodoUnidadesProduzidas = VB6Methods.Round6((glfValorDepreciavel / glfVidaUtil) * glfQuantidadeProduzida, 2)
        End If
    End Function

    ''' <summary>
    ''' (100 / VidaUtil) / 100 reduces to 1 / VidaUtil, so a life of 4 gives 0.25; zero or negative
    ''' gives 0.
    ''' </summary>
    Private Function CalculaPercentualDepreciacaoMetodoQuotasContantes() As Decimal
        CalculaPercentualDepreciacaoMetodoQuotasContantes = 0
        If glfVidaUtil > 0 Then
            CalculaPercentualDepreciacaoMetodoQuotasContantes = ((100 / glfVidaUtil) / 100)
        End If
    End Function


    ''' <summary>
    ''' Returns the newest non-reversed DTREFDEPRECIACAO for the item. When no row comes back, or
    ''' the query throws and supTrataErro handles it, the #12/30/1899# default is returned.
    ''' </summary>
    Private Function RetornaDataUltimaDepreciacao(ByVal parCdItem) As Date

        RetornaDataUltimaDepreciacao = #12/30/1899#

        Try
            Dim strValorCmb As String
            strValorCmb = supValorSQL("SELECT TOP 1 DTREFDEPRECIACAO FROM MOVIMENTODEPRECIACAO" &
                                         " WHERE CDITEM = " & parCdItem &
                                         " AND InEstorno = " & False &
                                         " ORDER BY DTREFDEPRECIACAO DESC", 0, glbDataBaseODBC, "DTREFDEPRECIACAO", Nothing)
            If strValorCmb <> Nothing Then
                RetornaDataUltimaDepreciacao = VB6Methods.CDate6(strValorCmb)
            End If
        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    'Verifica a Data de Inicio da Depreciação'
    Private Function FunRetornaDtInicioDepreciacao()
        Dim strSQL As String
        Dim rs1 As DAORecordset
        Dim rs2 As DAORecordset
        Dim IntTipoItem As Short

        strSQL = "Select CdItem,DtInicioDepreciacaoOriginal from Item Where CdItem = " & CStr(glfCdItem)
        FunRetornaDtInicioDepreciacao = VB6VariantMethods.Null6

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs1) Then
            If Not rs1.EOF Then
                IntTipoItem = 0
                FunRetornaDtInicioDepreciacao = rs1("DtInicioDepreciacaoOriginal").Value
                rs1.Close()
            Else
                rs1.Close()
                strSQL = "Select CdItem,DtInicioDepreciacaoOriginal from ItemComodato Where CdItem = " & CStr(glfCdItem)
                If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs1) Then
                    If Not rs1.EOF Then
                        ' IntTipoItem 1 switches the movement lookup below to the
                        ' MovimentoComodato table.
                        IntTipoItem = 1
                        FunRetornaDtInicioDepreciacao = rs1("DtInicioDepreciacaoOriginal").Value
                        rs1.Close()
                    End If
                End If
            End If

            strSQL = "Select Top 1 DtMovimento from "
            strSQL = strSQL & "Movimento"
            If IntTipoItem = 1 Then strSQL = strSQL & "Comodato"
            strSQL = strSQL & " Where "
            strSQL = strSQL & "CdItem = " & CStr(glfCdItem) & " and "
            strSQL = strSQL & "DtMovimento <= " & supRetornaDataSQL(CStr(glfDataReferencia)) & " and "
            strSQL = strSQL & "InTipoMovimento in ('I'"
            ' IntTipoItem is only ever set to 0 or 1, so 'R' is always included.
            If IntTipoItem = 0 Or IntTipoItem = 1 Then strSQL = strSQL & ",'R'"
            strSQL = strSQL & ") and "
            strSQL = strSQL & "InEstorno = " & False
            strSQL = strSQL & " Order by "
            strSQL = strSQL & "DtMovimento Desc,ChMovimento Desc"
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rs2) Then
                If Not rs2.EOF Then
                    If FunRetornaDtInicioDepreciacao < rs2("DtMovimento").Value _
                       Or IsNull(FunRetornaDtInicioDepreciacao) Then
                        FunRetornaDtInicioDepreciacao = rs2("DtMovimento").Value
                    End If
                    rs2.Close()
                Else
                    ' With no matching movement, the date read from the item table is returned
                    ' unchanged.
                    Exit Function
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Counts days on 30-day months: the rest of the start month inclusive, plus 30 for each month
    ''' between, plus the reference day minus one. Example: start 15 Jan and reference 28 Feb give
    ''' 16 + (1 − 1) × 30 + 27 = 43.
    ''' </summary>
    Private Function RetornaDiasUltimaDepreciacao() As Short
        Dim intDiasMesInicio As Short = 30 - Day(glfDtInicioDepreciacao) + 1

        RetornaDiasUltimaDepreciacao = 0

        RetornaDiasUltimaDepreciacao = CShort(intDiasMesInicio + (VB6VariantMethods.DateDiff6("M", glfDtInicioDepreciacao, glfDataReferencia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - 1) * 30) + (Day(glfDataReferencia) - 1)
    End Function

End Class
