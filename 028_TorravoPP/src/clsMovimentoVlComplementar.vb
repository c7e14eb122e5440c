' Holds one row of the MOVIMENTOVLCOMPLEMENTAR table in private fields, one per column, exposes
' them through matching properties, and moves that row between memory and the database.
' InicializaPorItemData fills the fields from the non-reversed row of a given item and date. Grava
' writes the fields back: it inserts when ChMovimento is 0 and updates the row with that key
' otherwise. Because a successful load sets ChMovimento, the usual sequence of load, change
' properties, then Grava takes the UPDATE path. Only newly inserted rows are also logged as an
' Atualizacao_Valor_Complementar operation for the item, and both methods hand any exception to
' supTrataErro and report failure through their return value.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Public Class clsMovimentoVlComplementar

    '//Variáveis locais para armazenamento das propriedades
    Private glfChMovimento As Integer = 0
    Private glfInMovimentoAlteracao As Boolean = False
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfVlComplementar As Double
    Private glfChMovimentoContabilCP As Integer
    ''' <summary>
    ''' InicializaPorItemData only loads rows where this flag is 0, so a movement saved with
    ''' InEstorno True can be written by Grava but is not found again by that method.
    ''' </summary>
    Private glfInEstorno As Boolean = False
    ''' <summary>
    ''' Value written to DtEstorno by Grava when the caller never sets the estorno date, so the
    ''' INSERT always sends a date for that column.
    ''' </summary>
    Private glfDtEstorno As Date = #12/30/1899#
    Private glfChMovimentoContabilEstornoCP As Integer = 0
    Private glfChMovimentoReferencia As Integer
    Private glfInEmProcessoAquisicaoConstrucao As Short = False
    Private glfCdTpIngresso As Short
    Private glfnrNotaFiscal As String = Nothing
    Private glfnrSerie As String = Nothing
    Private glfCdFornecedor As Integer
    Private glfnmProcLict As String = Nothing
    Private glfcdConvenio As Integer = 0
    ''' <summary>
    ''' Starts as an empty string, not Nothing like the other text fields, so fugAjustaCampoSQL
    ''' receives "" for this column when it is left unset.
    ''' </summary>
    Private glfdsValorComplementar As String = ""
    Private glfMenu As Object

    Public WriteOnly Property menu() As Object
        Set(ByVal Value As Object)
            glfMenu = Value
        End Set
    End Property

    Public Property ChMovimento() As Integer
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal Value As Integer)
            glfChMovimento = Value
        End Set
    End Property
    Public Property InMovimentoAlteracao() As Boolean
        Get
            InMovimentoAlteracao = glfInMovimentoAlteracao
        End Get
        Set(ByVal Value As Boolean)
            glfInMovimentoAlteracao = Value
        End Set
    End Property
    Public Property CdItem() As Integer
        Get
            CdItem = glfCdItem
        End Get
        Set(ByVal Value As Integer)
            glfCdItem = Value
        End Set
    End Property
    Public Property DtMovimento() As Date
        Get
            DtMovimento = glfDtMovimento
        End Get
        Set(ByVal Value As Date)
            glfDtMovimento = Value
        End Set
    End Property
    Public Property VlComplementar() As Double
        Get
            VlComplementar = glfVlComplementar
        End Get
        Set(ByVal Value As Double)
            glfVlComplementar = Value
        End Set
    End Property
    Public Property ChMovimentoContabilCP() As Integer
        Get
            ChMovimentoContabilCP = glfChMovimentoContabilCP
        End Get
        Set(ByVal Value As Integer)
            glfChMovimentoContabilCP = Value
        End Set
    End Property
    Public Property InEstorno() As Boolean
        Get
            InEstorno = glfInEstorno
        End Get
        Set(ByVal Value As Boolean)
            glfInEstorno = Value
        End Set
    End Property
    Public Property DtEstorno() As Date
        Get
            DtEstorno = glfDtEstorno
        End Get
        Set(ByVal Value As Date)
            glfDtEstorno = Value
        End Set
    End Property
    Public Property ChMovimentoContabilEstornoCP() As Integer
        Get
            ChMovimentoContabilEstornoCP = glfChMovimentoContabilEstornoCP
        End Get
        Set(ByVal Value As Integer)
            glfChMovimentoContabilEstornoCP = Value
        End Set
    End Property
    Public Property ChMovimentoReferencia() As Integer
        Get
            ChMovimentoReferencia = glfChMovimentoReferencia
        End Get
        Set(ByVal Value As Integer)
            glfChMovimentoReferencia = Value
        End Set
    End Property
    Public Property InEmProcessoAquisicaoConstrucao() As Short
        Get
            InEmProcessoAquisicaoConstrucao = glfInEmProcessoAquisicaoConstrucao
        End Get
        Set(ByVal Value As Short)
            glfInEmProcessoAquisicaoConstrucao = Value
        End Set
    End Property
    Public Property CdTpIngresso() As Short
        Get
            CdTpIngresso = glfCdTpIngresso
        End Get
        Set(ByVal Value As Short)
            glfCdTpIngresso = Value
        End Set
    End Property
    Public Property nrNotaFiscal() As String
        Get
            nrNotaFiscal = glfnrNotaFiscal
        End Get
        Set(ByVal Value As String)
            glfnrNotaFiscal = Value
        End Set
    End Property
    Public Property nrSerie() As String
        Get
            nrSerie = glfnrSerie
        End Get
        Set(ByVal Value As String)
            glfnrSerie = Value
        End Set
    End Property
    Public Property cdFornecedor() As Integer
        Get
            cdFornecedor = glfCdFornecedor
        End Get
        Set(ByVal Value As Integer)
            glfCdFornecedor = Value
        End Set
    End Property
    Public Property nmProcLict() As String
        Get
            nmProcLict = glfnmProcLict
        End Get
        Set(ByVal Value As String)
            glfnmProcLict = Value
        End Set
    End Property
    Public Property cdConvenio() As Integer
        Get
            cdConvenio = glfcdConvenio
        End Get
        Set(ByVal Value As Integer)
            glfcdConvenio = Value
        End Set
    End Property
    Public Property dsValorComplementar() As String
        Get
            dsValorComplementar = glfdsValorComplementar
        End Get
        Set(ByVal Value As String)
            glfdsValorComplementar = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when every SQL step succeeds; any early exit or caught exception leaves
    ''' the result False.
    ''' </summary>
    Public Function Grava() As Boolean

        Dim vlSQL As String = ""

        Grava = False

        Try
            ' A key of 0 means the row does not exist yet and must be inserted.
            If glfChMovimento = 0 Then

                ' The new key is requested for table MovimentoVlComplementar, column chMovimento,
                ' and kept in glfChMovimento before the statement is built, so the object holds
                ' its key from here on even if a later step fails.
                glfChMovimento = funProcuraProximoMvt("MovimentoVlComplementar", "chMovimento", False)

                ' Flags, dates, amounts and text pass through fugAjustaCampoSQL with their
                ' enuContainerDataType, while integer keys and codes are concatenated as plain
                ' numbers; the VALUES list must keep the same order as the column list above.
                vlSQL = Nothing
                vlSQL = vlSQL & " INSERT INTO MOVIMENTOVLCOMPLEMENTAR("
                vlSQL = vlSQL & " ChMovimento,"
                vlSQL = vlSQL & " InMovimentoAlteracao,"
                vlSQL = vlSQL & " CdItem,"
                vlSQL = vlSQL & " DtMovimento,"
                vlSQL = vlSQL & " VlComplementar,"
                vlSQL = vlSQL & " ChMovimentoContabilCP,"
                vlSQL = vlSQL & " InEstorno,"
                vlSQL = vlSQL & " DtEstorno,"
                vlSQL = vlSQL & " ChMovimentoContabilEstornoCP,"
                vlSQL = vlSQL & " ChMovimentoReferencia,"
                vlSQL = vlSQL & " InEmProcessoAquisicaoConstrucao,"
                vlSQL = vlSQL & " cdtpIngresso,"
                vlSQL = vlSQL & " nrNotaFiscal,"
                vlSQL = vlSQL & " nrSerie,"
                vlSQL = vlSQL & " cdFornecedor,"
                vlSQL = vlSQL & " nmProcLict,"
                vlSQL = vlSQL & " cdConvenio,"
                vlSQL = vlSQL & " dsValorComplementar)"
                vlSQL = vlSQL & " VALUES ("
                vlSQL = vlSQL & glfChMovimento & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfInMovimentoAlteracao, enuContainerDataType.Logico, False) & ","
                vlSQL = vlSQL & glfCdItem & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, False) & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfVlComplementar, enuContainerDataType.Numerico, False) & ","
                vlSQL = vlSQL & glfChMovimentoContabilCP & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfInEstorno, enuContainerDataType.Logico, False) & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfDtEstorno, enuContainerDataType.Data, False) & ","
                vlSQL = vlSQL & glfChMovimentoContabilEstornoCP & ","
                vlSQL = vlSQL & glfChMovimentoReferencia & ","
                vlSQL = vlSQL & glfInEmProcessoAquisicaoConstrucao & ","
                vlSQL = vlSQL & glfCdTpIngresso & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfnrNotaFiscal, enuContainerDataType.Texto, False) & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfnrSerie, enuContainerDataType.Texto, False) & ","
                vlSQL = vlSQL & glfCdFornecedor & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfnmProcLict, enuContainerDataType.Texto, False) & ","
                vlSQL = vlSQL & glfcdConvenio & ","
                vlSQL = vlSQL & fugAjustaCampoSQL(glfdsValorComplementar, enuContainerDataType.Texto, False) & ")"
                ' On failure Grava returns False, but glfChMovimento keeps the key assigned above,
                ' so a second call takes the UPDATE branch.
                If supExecutaSQL(vlSQL, enuPlataforma.Access, Nothing) = False Then Exit Function

                ' Logs the insert as an Atualizacao_Valor_Complementar operation for the item with
                ' the new key; if this step fails the row is already inserted, yet Grava still
                ' returns False.
                If funGravaSequeciaOperacao(glfCdItem, Enum_TipoOperacao.Atualizacao_Valor_Complementar, glfChMovimento) = False Then
                    Exit Function
                End If

            Else

                ' For an existing key every column is rewritten from the fields, ChMovimento
                ' included, and the WHERE clause matches that same key, so the row keeps its key.
                vlSQL = vlSQL & " UPDATE MOVIMENTOVLCOMPLEMENTAR SET"
                vlSQL = vlSQL & " ChMovimento = " & glfChMovimento & ","
                vlSQL = vlSQL & " InMovimentoAlteracao = " & glfInMovimentoAlteracao & ","
                vlSQL = vlSQL & " CdItem = " & glfCdItem & ","
                vlSQL = vlSQL & " DtMovimento = " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, False) & ","
                vlSQL = vlSQL & " VlComplementar = " & fugAjustaCampoSQL(glfVlComplementar, enuContainerDataType.Numerico, False) & ","
                vlSQL = vlSQL & " ChMovimentoContabilCP = " & glfChMovimentoContabilCP & ","
                vlSQL = vlSQL & " InEstorno = " & glfInEstorno & ","
                vlSQL = vlSQL & " DtEstorno = " & fugAjustaCampoSQL(glfDtEstorno, enuContainerDataType.Data, False) & ","
                vlSQL = vlSQL & " ChMovimentoContabilEstornoCP = " & glfChMovimentoContabilEstornoCP & ","
                vlSQL = vlSQL & " ChMovimentoReferencia = " & glfChMovimentoReferencia & ","
                vlSQL = vlSQL & " InEmProcessoAquisicaoConstrucao = " & glfInEmProcessoAquisicaoConstrucao & ","
                vlSQL = vlSQL & " cdtpIngresso = " & glfCdTpIngresso & ","
                vlSQL = vlSQL & " nrNotaFiscal = " & fugAjustaCampoSQL(glfnrNotaFiscal, enuContainerDataType.Texto, False) & ","
                vlSQL = vlSQL & " nrSerie = " & fugAjustaCampoSQL(glfnrSerie, enuContainerDataType.Texto, False) & ","
                vlSQL = vlSQL & " cdFornecedor = " & glfCdFornecedor & ","
                vlSQL = vlSQL & " nmProcLict = " & fugAjustaCampoSQL(glfnmProcLict, enuContainerDataType.Texto, False) & ","
                vlSQL = vlSQL & " cdConvenio = " & glfcdConvenio & ","
                vlSQL = vlSQL & " dsValorComplementar = " & fugAjustaCampoSQL(glfdsValorComplementar, enuContainerDataType.Texto, False)
                vlSQL = vlSQL & " WHERE chMovimento = " & glfChMovimento
                ' Success here rests only on what supExecutaSQL returns; no affected-row count is
                ' checked, and the UPDATE path adds no operation-sequence entry.
                If supExecutaSQL(vlSQL, enuPlataforma.Access, Nothing) = False Then Exit Function

            End If

            Grava = True

        Catch excpErro As Exception
            ' Err carries the caught error to supTrataErro; Grava then returns the False set at
            ' the start.
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' No return type is declared, so the result is Object: Nothing when the query fails or throws,
    ''' and True once the query has run, whether or not a row matched; callers must test for True
    ''' rather than False.
    ''' </summary>
    Public Function InicializaPorItemData(ByVal pcdItem As Integer, pData As Date)
        Dim vlSQL As String = ""

        InicializaPorItemData = Nothing

        Try

            vlSQL = vlSQL & " SELECT InMovimentoAlteracao,"
            vlSQL = vlSQL & "        InEstorno,"
            vlSQL = vlSQL & "        InEmProcessoAquisicaoConstrucao,"
            vlSQL = vlSQL & "        cdtpIngresso,"
            vlSQL = vlSQL & "        ChMovimento,"
            vlSQL = vlSQL & "        CdItem,"
            vlSQL = vlSQL & "        ChMovimentoContabilCP,"
            vlSQL = vlSQL & "        ChMovimentoContabilEstornoCP,"
            vlSQL = vlSQL & "        ChMovimentoReferencia,"
            vlSQL = vlSQL & "        cdFornecedor,"
            vlSQL = vlSQL & "        cdConvenio,"
            vlSQL = vlSQL & "        VlComplementar,"
            vlSQL = vlSQL & "        DtMovimento,"
            vlSQL = vlSQL & "        DtEstorno,"
            vlSQL = vlSQL & "        nrNotaFiscal,"
            vlSQL = vlSQL & "        nrSerie,"
            vlSQL = vlSQL & "        nmProcLict,"
            vlSQL = vlSQL & "        dsValorComplementar"
            vlSQL = vlSQL & "   FROM MOVIMENTOVLCOMPLEMENTAR "
            ' Matches the item, the exact movement date formatted by supRetornaDataSQL, and
            ' inEstorno = 0. For example, an item with one reversed and one current movement on
            ' the same date loads only the current one.
            vlSQL = vlSQL & "  WHERE cdItem = " & pcdItem
            vlSQL = vlSQL & "    AND dtMovimento = " & supRetornaDataSQL(pData)
            vlSQL = vlSQL & "    AND inEstorno = 0"

            Dim vlrsAux As DAORecordset = Nothing
            ' A failed query exits with the result still Nothing and leaves every field unchanged.
            If supConsultaSQL(vlSQL, enuPlataforma.Access, glbDataBaseODBC, vlrsAux) = False Then
                Exit Function
            End If
            ' With no matching row the fields keep their earlier values, so a fresh object keeps
            ' ChMovimento 0 and a later Grava inserts; when several rows match, only the first one
            ' returned is loaded.
            If vlrsAux.EOF = False Then
                glfChMovimento = vlrsAux("ChMovimento").Value
                glfInMovimentoAlteracao = CShort(vlrsAux("InMovimentoAlteracao").Value)
                glfCdItem = vlrsAux("CdItem").Value
                ' Date columns are loaded through CarregaDateToObject, which is given the field to
                ' fill, rather than being assigned directly.
                CarregaDateToObject(glfDtMovimento, vlrsAux("DtMovimento").Value)
                ' The amount is read through CDec and then assigned to the Double field, so it
                ' ends up stored as a Double.
                glfVlComplementar = CDec(vlrsAux("VlComplementar").Value)
                glfChMovimentoContabilCP = vlrsAux("ChMovimentoContabilCP").Value
                glfInEstorno = vlrsAux("InEstorno").Value
                CarregaDateToObject(glfDtEstorno, vlrsAux("DtEstorno").Value)
                glfChMovimentoContabilEstornoCP = vlrsAux("ChMovimentoContabilEstornoCP").Value
                glfChMovimentoReferencia = vlrsAux("ChMovimentoReferencia").Value
                glfInEmProcessoAquisicaoConstrucao = vlrsAux("InEmProcessoAquisicaoConstrucao").Value
                glfCdTpIngresso = vlrsAux("cdtpIngresso").Value
                glfnrNotaFiscal = vlrsAux("nrNotaFiscal").Value
                glfnrSerie = vlrsAux("nrSerie").Value
                glfCdFornecedor = vlrsAux("cdFornecedor").Value
                glfnmProcLict = vlrsAux("nmProcLict").Value
                glfcdConvenio = vlrsAux("cdConvenio").Value
                glfdsValorComplementar = vlrsAux("dsValorComplementar").Value
            End If
            InicializaPorItemData = True
        Catch excpErro As Exception
            ' After supTrataErro the method returns Nothing, the same result as a failed query.
            Call supTrataErro(Err, Nothing)
        End Try
    End Function

End Class
