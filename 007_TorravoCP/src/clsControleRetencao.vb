' Keeps the ControleRetencao table in step with commitments and extra-budgetary documents. Each
' row records a withheld amount and moves between the idTipo states "Origem sem Baixa", "Baixa sem
' Origem" and "Vinculado" as links are made or undone. Callers fill the private fields through the
' properties, then call a method that builds SQL from those fields and runs it against the
' movement database. Many methods also use the fields as scratch space, so subClonaRetencao,
' InsereRetencao and the loops over c_var_ItensSelecionados leave them changed. Partial links and
' unlinks split a row through subClonaRetencao, InsereRetencao and ClonarAliquotasDetalhamentoRet,
' with the DetalhamentoRetencao detail rows rescaled to match when UsaDetalhamentoAliquota is
' true.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SpecialMethods

''' <summary>
''' Holds one ControleRetencao row in memory plus working state. No method here starts or commits a
''' transaction. A multi-statement method that stops on a failed step leaves its earlier statements
''' applied within whatever transaction the caller holds.
''' </summary>
Public Class clsControleRetencao
    Public Sub New()
        ' Runs the VB6-style initialiser so that c_var_ItensSelecionados is already an array. The
        ' loops that run from index 1 to its upper bound can then be entered before any caller
        ' assigns itensSelecionados.
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Row key in ControleRetencao together with c_int_cdUnidadeGestora: every single-row UPDATE or
    ''' DELETE here filters on that pair. InsereRetencao overwrites it with the number it inserted
    ''' or accumulated into, and the property getter exposes that number afterwards.
    ''' </summary>
    Private c_lng_nrLancamento As Integer
    Private c_lng_nrLancamentoAnterior As Integer
    ''' <summary>
    ''' Accounting entry number used as an optional filter. When it is above zero, queries match
    ''' rows whose nrSequencia, nrLancamentoContabilOrigem or nrLancamentoContabilBaixa equals it.
    ''' At zero the filter is dropped and every row of the commitment matches.
    ''' </summary>
    Private c_lng_nrSequencia As Integer
    ''' <summary>
    ''' Owning UG of the row. ExcluiVinculoBaixa temporarily replaces it with each selected item's
    ''' UG while inserting a split row, then restores it.
    ''' </summary>
    Private c_int_cdUnidadeGestora As Short
    Private c_lng_cdContaContabil As Integer
    Private c_date_dtMovimento As Date
    Private c_lng_cdFornecedor As Integer
    Private c_lng_cdFonteRecurso As Integer
    Private c_lng_cdAplicacao As Integer
    ''' <summary>
    ''' Holds an enumIdTipoRetencao value. It decides which accounting-number column InsereRetencao
    ''' fills and whether ExcluirLancamentoRetencao may delete a row that has detail rows.
    ''' </summary>
    Private c_int_idTipo As Short
    Private c_int_idEmpenho As Short
    Private c_int_dtAnoEmissao As Short
    ''' <summary>
    ''' Start of a commitment number range. When it equals c_str_nrEmpenhoFinal, ExcluiEmpenho
    ''' matches the text exactly. Otherwise only numeric numbers whose integer value lies between
    ''' Val of the two ends match.
    ''' </summary>
    Private c_str_nrEmpenho As String = ""
    Private c_str_nrEmpenhoFinal As String = ""
    Private c_int_nrSequenciaSubempenho As Short
    Private c_int_dtAnoEmissaoDoctoExtra As Short
    Private c_int_cdUnidadeGestoraDoctoExtra As Short
    Private c_str_nrDocumentoExtra As String = ""
    ''' <summary>
    ''' The amount being written. InsereRetencao adds it to an existing row or inserts it.
    ''' VinculaOrigemBaixa treats it as the part of the stored row to link.
    ''' VerificaRetencoesVinculadas overwrites it from each selected item.
    ''' </summary>
    Private c_cur_vlRetencao As Decimal
    ''' <summary>
    ''' Forecast due date. Any value at or before the class's #1/1/1900# sentinel means no date, and
    ''' InsereRetencao then stores NULL.
    ''' </summary>
    Private c_date_dtPrevisaoVencimento As Date
    Private c_str_dsHistorico As String = ""
    ''' <summary>
    ''' The value 3 makes ContaUtilizaControleRetencoes return True without querying. InsereRetencao
    ''' stores 1 whenever this is zero.
    ''' </summary>
    Private c_int_idImplantacaoMovto As Short
    Private c_cur_vlPagoDoctoExtra As Decimal
    ''' <summary>
    ''' Compared with the annulment amount after rounding both to two decimals. Equality means the
    ''' extra document is fully annulled, and ExcluiVinculoBaixa then rebuilds its item list and
    ''' deletes the matching rows.
    ''' </summary>
    Private c_cur_vlSaldoDoctoExtra As Decimal
    Private c_cur_vlAnulacaoDoctoExtra As Decimal
    ''' <summary>
    ''' Accounting entry that created the withholding (origin) and the one that settled it (baixa).
    ''' InsereRetencao keeps only the column that fits c_int_idTipo and zeroes the other.
    ''' </summary>
    Private c_lng_nrLancamentoContabilOrigem As Integer
    Private c_lng_nrLancamentoContabilBaixa As Integer
    ''' <summary>
    ''' Retention code. InsereRetencao looks it up through funRetornacdRetencao only while it is
    ''' zero, so a value already set here is written as is.
    ''' </summary>
    Private c_lng_cdRetencao As Integer
    ''' <summary>
    ''' Recomputed with fugBuscaVigenciaPlanoConta each time the class moves c_date_dtMovimento to a
    ''' new date.
    ''' </summary>
    Private c_lng_idPlanoConta As Integer

    ''' <summary>
    ''' Connections used only by InsereRetencao, which falls back to the global movement connections
    ''' when they are Nothing. All other methods always use glbDatabaseMvto and glbDatabaseMvtoODBC.
    ''' </summary>
    Private c_DataBaseMovto As VBLibrary.DAODatabase = Nothing
    Private c_DataBaseMovtoODBC As VBLibrary.DAODatabase = Nothing

    ''' <summary>
    ''' Late-bound array of item arrays whose layout depends on the reader.
    ''' VerificaRetencoesVinculadas reads account, value and due date at indexes 1 to 3.
    ''' ExcluiVinculoBaixa, AtualizaValorRetencao and VerificaRetencoesAlteradas read nrLancamento
    ''' at 0 and a value at 1. ExcluiVinculoBaixa also reads the retained value at 2 and the UG at
    ''' 3.
    ''' </summary>
    Private c_var_ItensSelecionados

    Public Property nrSequencia() As Integer
        Get
            nrSequencia = c_lng_nrSequencia
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrSequencia = Value
        End Set
    End Property

    Public Property nrLancamento() As Integer
        Get
            nrLancamento = c_lng_nrLancamento
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrLancamento = Value
        End Set
    End Property

    Public Property nrLancamentoAnterior() As Integer
        Get
            nrLancamentoAnterior = c_lng_nrLancamentoAnterior
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrLancamentoAnterior = Value
        End Set
    End Property

    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
        Set(ByVal Value As Short)
            c_int_cdUnidadeGestora = Value
        End Set
    End Property

    Public Property cdContaContabil() As Integer
        Get
            cdContaContabil = c_lng_cdContaContabil
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdContaContabil = Value
        End Set
    End Property

    Public WriteOnly Property idPlanoConta() As Integer
        Set(ByVal Value As Integer)
            c_lng_idPlanoConta = Value
        End Set
    End Property

    Public Property dtMovimento() As Date
        Get
            dtMovimento = c_date_dtMovimento
        End Get
        Set(ByVal Value As Date)
            c_date_dtMovimento = Value
        End Set
    End Property

    Public Property cdRetencao() As Integer
        Get
            cdRetencao = c_lng_cdRetencao
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdRetencao = Value
        End Set
    End Property

    Public Property cdFornecedor() As Integer
        Get
            cdFornecedor = c_lng_cdFornecedor
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdFornecedor = Value
        End Set
    End Property

    Public Property cdFonteRecurso() As Integer
        Get
            cdFonteRecurso = c_lng_cdFonteRecurso
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdFonteRecurso = Value
        End Set
    End Property

    Public Property cdAplicacao() As Integer
        Get
            cdAplicacao = c_lng_cdAplicacao
        End Get
        Set(ByVal Value As Integer)
            c_lng_cdAplicacao = Value
        End Set
    End Property

    Public Property idTipo() As Short
        Get
            idTipo = c_int_idTipo
        End Get
        Set(ByVal Value As Short)
            c_int_idTipo = Value
        End Set
    End Property

    Public Property idEmpenho() As Short
        Get
            idEmpenho = c_int_idEmpenho
        End Get
        Set(ByVal Value As Short)
            c_int_idEmpenho = Value
        End Set
    End Property

    Public Property dtAnoEmissao() As Short
        Get
            dtAnoEmissao = c_int_dtAnoEmissao
        End Get
        Set(ByVal Value As Short)
            c_int_dtAnoEmissao = Value
        End Set
    End Property

    Public Property nrEmpenho() As String
        Get
            nrEmpenho = c_str_nrEmpenho
        End Get
        Set(ByVal Value As String)
            c_str_nrEmpenho = Value
        End Set
    End Property

    Public WriteOnly Property nrEmpenhoFinal() As String
        Set(ByVal Value As String)
            c_str_nrEmpenhoFinal = Value
        End Set
    End Property

    Public Property nrSequenciaSubEmpenho() As Short
        Get
            nrSequenciaSubEmpenho = c_int_nrSequenciaSubempenho
        End Get
        Set(ByVal Value As Short)
            c_int_nrSequenciaSubempenho = Value
        End Set
    End Property

    Public Property dtAnoEmissaoDoctoExtra() As Short
        Get
            dtAnoEmissaoDoctoExtra = c_int_dtAnoEmissaoDoctoExtra
        End Get
        Set(ByVal Value As Short)
            c_int_dtAnoEmissaoDoctoExtra = Value
        End Set
    End Property

    Public Property cdUnidadeGestoraDoctoExtra() As Short
        Get
            cdUnidadeGestoraDoctoExtra = c_int_cdUnidadeGestoraDoctoExtra
        End Get
        Set(ByVal Value As Short)
            c_int_cdUnidadeGestoraDoctoExtra = Value
        End Set
    End Property

    Public Property nrDocumentoExtra() As String
        Get
            nrDocumentoExtra = c_str_nrDocumentoExtra
        End Get
        Set(ByVal Value As String)
            c_str_nrDocumentoExtra = Value
        End Set
    End Property

    Public Property vlRetencao() As Decimal
        Get
            vlRetencao = c_cur_vlRetencao
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlRetencao = Value
        End Set
    End Property

    Public Property dtPrevisaoVencimento() As Date
        Get
            dtPrevisaoVencimento = c_date_dtPrevisaoVencimento
        End Get
        Set(ByVal Value As Date)
            c_date_dtPrevisaoVencimento = Value
        End Set
    End Property

    Public Property dsHistorico() As String
        Get
            dsHistorico = c_str_dsHistorico
        End Get
        Set(ByVal Value As String)
            c_str_dsHistorico = Value
        End Set
    End Property

    Public Property idImplantacaoMovto() As Short
        Get
            idImplantacaoMovto = c_int_idImplantacaoMovto
        End Get
        Set(ByVal Value As Short)
            c_int_idImplantacaoMovto = Value
        End Set
    End Property

    Public WriteOnly Property vlSaldoDoctoExtra() As Decimal
        Set(ByVal Value As Decimal)
            c_cur_vlSaldoDoctoExtra = Value
        End Set
    End Property

    Public WriteOnly Property vlAnulacaoDoctoExtra() As Decimal
        Set(ByVal Value As Decimal)
            c_cur_vlAnulacaoDoctoExtra = Value
        End Set
    End Property

    Public WriteOnly Property vlPagoDoctoExtra() As Decimal
        Set(ByVal Value As Decimal)
            c_cur_vlPagoDoctoExtra = Value
        End Set
    End Property

    ''' <summary>
    ''' Untyped so the caller can pass the VB6-style array of arrays described at the field. No
    ''' shape check is made on assignment.
    ''' </summary>
    Public WriteOnly Property itensSelecionados
        Set(ByVal Value)
            c_var_ItensSelecionados = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing is allowed; InsereRetencao then replaces it with glbDatabaseMvto before
    ''' use.
    ''' </summary>
    Public Property DataBaseMovto() As VBLibrary.DAODatabase
        Get
            DataBaseMovto = c_DataBaseMovto
        End Get
        Set(ByVal Value As VBLibrary.DAODatabase)
            c_DataBaseMovto = Value
        End Set
    End Property

    Public Property DataBaseMovtoODBC() As VBLibrary.DAODatabase
        Get
            DataBaseMovtoODBC = c_DataBaseMovtoODBC
        End Get
        Set(ByVal Value As VBLibrary.DAODatabase)
            c_DataBaseMovtoODBC = Value
        End Set
    End Property

    Public Property nrLancamentoContabilOrigem() As Integer
        Get
            nrLancamentoContabilOrigem = c_lng_nrLancamentoContabilOrigem
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrLancamentoContabilOrigem = Value
        End Set
    End Property

    Public Property nrLancamentoContabilBaixa() As Integer
        Get
            nrLancamentoContabilBaixa = c_lng_nrLancamentoContabilBaixa
        End Get
        Set(ByVal Value As Integer)
            c_lng_nrLancamentoContabilBaixa = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing is cached: every read builds and initialises a new clsDetContribuicoesPrev from
    ''' glbExercicio, glbUFPrefeitura and glbCdUgCriacao. Each of the aliquot helpers reads this
    ''' once per call.
    ''' </summary>
    Public ReadOnly Property UsaDetalhamentoAliquota() As Boolean
        Get
            Dim lobj_DetContribuicoesPrev As clsDetContribuicoesPrev
            Dim lbol_Retorno As Boolean

            lobj_DetContribuicoesPrev = New clsDetContribuicoesPrev
            Call lobj_DetContribuicoesPrev.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)
            lbol_Retorno = lobj_DetContribuicoesPrev.UsaDetalhamentoAliquota()

            UsaDetalhamentoAliquota = lbol_Retorno
        End Get
    End Property

    ''' <summary>
    ''' Seeds one "baixa sem origem" row for each open extra-budgetary commitment that has no
    ''' ControleRetencao row yet and whose account has an active retention rule. The row's value is
    ''' the commitment's open balance. When parcdContaContabil is zero, all accounts are included.
    ''' </summary>
    Public Function InicializaDocumentoExtra(ByVal parcdContaContabil As Integer) As Boolean
        Dim lstr_SQL As String
        Dim lctnr_Retencao As SULibrary.clsContainer

        lstr_SQL = ""
        InicializaDocumentoExtra = False

        ' Reports success without touching data when retention control is off or the movement year
        ' is before 2011. VB "Or" evaluates both operands here.
        If glbidUtilizaRetencao = enuidUtilizaRetencao.enuNaoUsaRetencao Or Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) < 2011 Then
            InicializaDocumentoExtra = True
            Exit Function
        End If

        lctnr_Retencao = New SULibrary.clsContainer

        ' Saldo sums vlEmpenhado - vlAnulado - vlPago over the value rows grouped per commitment.
        ' For example, value rows of 100-0-40 and 50-10-0 give a Saldo of 100.
        lstr_SQL = "SELECT E.dtAnoEmissao, E.nrEmpenho, E.cdContaContabil,E.cdUnidadeGestora, sum(V.vlEmpenhado-V.vlAnulado-V.vlPago) as Saldo "
        lstr_SQL = lstr_SQL & " FROM EmpenhoExtra E, ValoresEmpenhoExtra V, QueryPlanoConta A"
        lstr_SQL = lstr_SQL & " WHERE E.dtAnoEmissao = V.dtAnoEmissao"
        lstr_SQL = lstr_SQL & " AND E.nrEmpenho = V.nrEmpenho"
        lstr_SQL = lstr_SQL & " AND E.cdUnidadeGestora = V.cdUnidadeGestora"
        lstr_SQL = lstr_SQL & " AND E.cdContaContabil = A.cdContaContabil"
        ' Row-level filter, so only value rows that still have an open amount enter the sum. A
        ' fully paid value row adds nothing, and a commitment whose rows are all paid is not
        ' seeded.
        lstr_SQL = lstr_SQL & " AND (V.vlEmpenhado - V.vlAnulado) > V.vlPago"
        lstr_SQL = lstr_SQL & " AND E.dtAnoEmissao > 0"
        lstr_SQL = lstr_SQL & " AND A.idTipoConta = " & funSQLAjustaString("A")
        ' The account's cdUGVinculada must be either 9999 or the commitment's own UG.
        lstr_SQL = lstr_SQL & " AND (A.cdUGVinculada = 9999 OR A.cdUGVinculada = E.cdUnidadeGestora)"
        ' When glbTipoInstituicao is 1, only UGs with idFormaContabilizacao = 1 are seeded.
        If glbTipoInstituicao = 1 Then
            lstr_SQL = lstr_SQL & " AND EXISTS (SELECT 1 FROM UnidadeGestora C"
            lstr_SQL = lstr_SQL & "                     WHERE E.cdUnidadeGestora = C.cdUnidadeGestora"
            lstr_SQL = lstr_SQL & "                       AND C.idFormaContabilizacao = 1)"
        End If

        ' Excludes documents already present as an extra document in ControleRetencao. Running the
        ' method twice therefore does not seed the same document twice.
        lstr_SQL = lstr_SQL & "   AND NOT EXISTS (SELECT 1 FROM ControleRetencao C"
        lstr_SQL = lstr_SQL & "                           WHERE E.cdUnidadeGestora = C.cdUnidadeGestora"
        lstr_SQL = lstr_SQL & "                             AND C.cdContaContabil = E.cdContaContabil"
        lstr_SQL = lstr_SQL & "                             AND C.nrDocumentoExtra = E.nrEmpenho"
        lstr_SQL = lstr_SQL & "                             AND C.dtAnoEmissaoDoctoExtra = E.dtAnoEmissao)"
        ' Requires an active (idSituacao 0) rule for the account under the UG that
        ' funRetornacdUGRetencao returns for this exercise, as seen through DATAVIEW_PPARetencao.
        lstr_SQL = lstr_SQL & "   AND EXISTS (SELECT 1 FROM DATAVIEW_PPARetencao D"
        lstr_SQL = lstr_SQL & "               WHERE D.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(E.cdUnidadeGestora," & glbExercicio & ") "
        lstr_SQL = lstr_SQL & "                 AND D.cdContaContabil = E.cdContaContabil"
        lstr_SQL = lstr_SQL & "                 AND D.idSituacao = 0"
        lstr_SQL = lstr_SQL & "              )"

        If parcdContaContabil <> 0 Then
            lstr_SQL = lstr_SQL & " AND E.cdContaContabil = " & parcdContaContabil
        End If

        lstr_SQL = lstr_SQL & " GROUP BY E.dtAnoEmissao, E.nrEmpenho, E.cdContaContabil, E.cdUnidadeGestora"
        lstr_SQL = lstr_SQL & " ORDER BY E.dtAnoEmissao, E.nrEmpenho, E.cdContaContabil, E.cdUnidadeGestora"

        Call CarregaSQL_Mvto(lstr_SQL, lctnr_Retencao, False)

        Call lctnr_Retencao.MoveFirst()
        While Not lctnr_Retencao.EOF
            ' The object's own fields stage each row for InsereRetencao. Fields not assigned in
            ' this loop keep whatever value they already held, including values left by the
            ' previous iteration.
            c_int_dtAnoEmissaoDoctoExtra = lctnr_Retencao.FieldByName("dtAnoEmissao").AsInteger
            c_str_nrDocumentoExtra = lctnr_Retencao.FieldByName("nrEmpenho").AsString
            c_int_idTipo = enumIdTipoRetencao.enuidTipo_BaixaSemOrigem
            c_lng_cdContaContabil = lctnr_Retencao.FieldByName("cdContaContabil").AsInteger
            c_int_cdUnidadeGestora = lctnr_Retencao.FieldByName("cdUnidadeGestora").AsInteger
            c_cur_vlRetencao = lctnr_Retencao.FieldByName("Saldo").AsCurrency
            c_date_dtMovimento = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento
            c_lng_idPlanoConta = fugBuscaVigenciaPlanoConta(c_date_dtMovimento)
            c_str_dsHistorico = "Inicialização do Documento Extra do Controle de Retenções."

            ' Stops at the first failed insert and returns False. Rows inserted by earlier
            ' iterations stay written.
            If Not InsereRetencao() Then
                Exit Function
            End If

            Call lctnr_Retencao.MoveNext()
        End While

        lctnr_Retencao = Nothing

        InicializaDocumentoExtra = True
    End Function

    ''' <summary>
    ''' Deletes every ControleRetencao row when c_lng_cdContaContabil is zero, otherwise only that
    ''' account's rows. Returns True only when supCreateRecordset reports 0.
    ''' </summary>
    Public Function ExcluiControle() As Boolean
        Dim lstr_SQL As String
        Dim lrec_Retencao As VBLibrary.DAORecordset

        lstr_SQL = "DELETE FROM ControleRetencao"

        If c_lng_cdContaContabil <> 0 Then
            lstr_SQL = lstr_SQL & " WHERE cdContaContabil = " & c_lng_cdContaContabil
        End If

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_Retencao) = 0 Then
            ExcluiControle = True
        End If
    End Function

    ''' <summary>
    ''' Clears the retention trail of a commitment, or of a numeric range of commitments, in four
    ''' steps. It deletes unlinked "origem sem baixa" rows, and for idEmpenho 2 also deletes "baixa
    ''' sem origem" rows that use the number as their extra document. It then demotes linked rows to
    ''' "baixa sem origem", and for idEmpenho 2 unlinks rows that point to it as their extra
    ''' document. Returns True only if every step reports success.
    ''' </summary>
    Public Function ExcluiEmpenho() As Boolean
        Dim lstr_SQL As String
        Dim lrec_Retencao As VBLibrary.DAORecordset
        Dim lstr_SQL_Update As String
        Dim lstr_ObsVinculo As String

        lstr_SQL = "DELETE FROM ControleRetencao"
        lstr_SQL_Update = ""

        ExcluiEmpenho = False
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
        lstr_SQL = lstr_SQL & "   AND idTipo = " & enumIdTipoRetencao.enuidTipo_OrigemSemBaixa
        ' dtAnoEmissaoDoctoExtra = 0 marks rows not yet linked to an extra document, so linked
        ' rows survive this delete.
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra = 0"

        ' A sub-commitment number of zero means all sub-commitments of the commitment.
        If c_int_nrSequenciaSubempenho > 0 Then
            lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
        End If

        ' Exact match when both ends are equal. Otherwise a numeric range: for "10" and "15", rows
        ' whose nrEmpenho is numeric and casts to 10 through 15 match, and non-numeric numbers are
        ' skipped.
        If c_str_nrEmpenho = c_str_nrEmpenhoFinal Then
            lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
        Else
            lstr_SQL = lstr_SQL & "   AND IsNumeric(nrEmpenho) = 1 And Cast(nrEmpenho as integer) >=  " & Val(c_str_nrEmpenho)
            lstr_SQL = lstr_SQL & "   AND Cast(nrEmpenho as integer) <=  " & Val(c_str_nrEmpenhoFinal)
        End If

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_Retencao) = 0 Then

            ' When idEmpenho is 2, the same number is also matched against nrDocumentoExtra, using
            ' the commitment's UG and year as the extra document's UG and year.
            If c_int_idEmpenho = 2 Then

                lstr_SQL = "DELETE FROM ControleRetencao"
                lstr_SQL = lstr_SQL & " WHERE idTipo = " & enumIdTipoRetencao.enuidTipo_BaixaSemOrigem
                lstr_SQL = lstr_SQL & "   AND cdUnidadeGestoraDoctoExtra = " & CStr(c_int_cdUnidadeGestora)
                lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra = " & CStr(c_int_dtAnoEmissao)

                If c_str_nrEmpenho = c_str_nrEmpenhoFinal Then
                    lstr_SQL = lstr_SQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(c_str_nrEmpenho)
                Else
                    lstr_SQL = lstr_SQL & "   AND IsNumeric(nrDocumentoExtra) = 1 And Cast(nrDocumentoExtra as integer) >=  " & Val(c_str_nrEmpenho)
                    lstr_SQL = lstr_SQL & "   AND Cast(nrDocumentoExtra as integer) <=  " & Val(c_str_nrEmpenhoFinal)
                End If

                If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_Retencao) <> 0 Then
                    Exit Function
                End If

            End If

            ' Linked rows are kept but lose their commitment side: idEmpenho, year and
            ' sub-commitment become 0, the number becomes "000000" and idTipo becomes "baixa sem
            ' origem". The dsHistorico column is replaced by the deletion note, not appended to.
            lstr_SQL = "UPDATE ControleRetencao"
            lstr_SQL = lstr_SQL & "   SET dsHistorico = " & funSQLAjustaString("Empenho " & c_str_nrEmpenho & " excluído em " & c_date_dtMovimento & " pelo usuário " & glbnmUsuario)
            lstr_SQL = lstr_SQL & "     , idEmpenho = 0"
            lstr_SQL = lstr_SQL & "     , nrEmpenho = " & funSQLAjustaString("000000")
            lstr_SQL = lstr_SQL & "     , dtAnoEmissao = 0"
            lstr_SQL = lstr_SQL & "     , nrSequenciaSubempenho = 0"
            lstr_SQL = lstr_SQL & "     , idTipo = " & enumIdTipoRetencao.enuidTipo_BaixaSemOrigem
            lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
            lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
            ' Only rows already linked to an extra document reach this UPDATE; the unlinked ones
            ' were deleted above.
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra > 0"

            If c_int_nrSequenciaSubempenho > 0 Then
                lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
            End If

            If c_str_nrEmpenho = c_str_nrEmpenhoFinal Then
                lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
            Else
                lstr_SQL = lstr_SQL & "   AND IsNumeric(nrEmpenho) = 1 And Cast(nrEmpenho as integer) >=  " & Val(c_str_nrEmpenho)
                lstr_SQL = lstr_SQL & "   AND Cast(nrEmpenho as integer) <=  " & Val(c_str_nrEmpenhoFinal)
            End If

            If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_Retencao) = 0 Then

                If c_int_idEmpenho = 2 Then

                    ' Reads the rows that use this number as their extra document so each can be
                    ' unlinked by key. Each keeps its commitment side and returns to "origem sem
                    ' baixa".
                    lstr_SQL = "SELECT cdUnidadeGestora, nrLancamento, dsHistorico"
                    lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
                    lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestoraDoctoExtra = " & CStr(c_int_cdUnidadeGestora)
                    lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra = " & CStr(c_int_dtAnoEmissao)

                    If c_str_nrEmpenho = c_str_nrEmpenhoFinal Then
                        lstr_SQL = lstr_SQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(c_str_nrEmpenho)
                    Else
                        lstr_SQL = lstr_SQL & "   AND IsNumeric(nrDocumentoExtra) = 1 And Cast(nrDocumentoExtra as integer) >=  " & Val(c_str_nrEmpenho)
                        lstr_SQL = lstr_SQL & "   AND Cast(nrDocumentoExtra as integer) <=  " & Val(c_str_nrEmpenhoFinal)
                    End If

                    If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_Retencao) <> 0 Then
                        Exit Function
                    End If

                    While Not lrec_Retencao.EOF

                        ' Appends to the existing history: the trimmed old text is followed by the
                        ' note about the deleted extra document.
                        lstr_ObsVinculo = Trim(lrec_Retencao("dsHistorico").Value)

                        lstr_SQL_Update = "UPDATE ControleRetencao"
                        lstr_SQL_Update = lstr_SQL_Update & "   SET dtAnoEmissaoDoctoExtra = 0"
                        lstr_SQL_Update = lstr_SQL_Update & "     , cdUnidadeGestoraDoctoExtra = 0"
                        lstr_SQL_Update = lstr_SQL_Update & "     , nrDocumentoExtra = " & funSQLAjustaString("000000")
                        lstr_SQL_Update = lstr_SQL_Update & "     , idTipo = " & enumIdTipoRetencao.enuidTipo_OrigemSemBaixa
                        lstr_SQL_Update = lstr_SQL_Update & "     , dsHistorico = " & funSQLAjustaString(lstr_ObsVinculo & " Docto. Extra " & c_str_nrEmpenho & " excluído em " & c_date_dtMovimento & " pelo usuário " & glbnmUsuario & ".")
                        lstr_SQL_Update = lstr_SQL_Update & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
                        ' Each update is keyed on c_int_cdUnidadeGestora and the row's
                        ' nrLancamento.
                        lstr_SQL_Update = lstr_SQL_Update & "   AND nrLancamento = " & lrec_Retencao("nrLancamento").Value

                        If supCreateRecordset(lstr_SQL_Update, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma) <> 0 Then
                            Exit Function
                        End If

                        Call lrec_Retencao.MoveNext()
                    End While
                    Call lrec_Retencao.Close()

                End If

                ' Reached only when the first DELETE and the demoting UPDATE both succeeded, plus,
                ' for idEmpenho 2, the extra-document delete and every unlink update.
                ExcluiEmpenho = True

            End If

        End If

    End Function

    ''' <summary>
    ''' True when the account has an active (idSituacao 0) rule with idClassificacao 2 in
    ''' PPARetencao, read from the PA database. Only the rule version in force on c_date_dtMovimento
    ''' counts. Returns False when the query fails.
    ''' </summary>
    Public Function ContaUtilizaControleRetencoes() As Boolean
        Dim lstr_SQL As String
        Dim lrec_Retencao As VBLibrary.DAORecordset

        lstr_SQL = ""

        ' idImplantacaoMovto 3 counts as controlled without any lookup.
        If c_int_idImplantacaoMovto = 3 Then
            ContaUtilizaControleRetencoes = True
            Exit Function
        End If

        lstr_SQL = "SELECT 1 FROM PPARetencao a "
        lstr_SQL = lstr_SQL & " WHERE a.cdContaContabil = " & c_lng_cdContaContabil
        lstr_SQL = lstr_SQL & "   AND A.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & c_int_cdUnidadeGestora & "," & CStr(glbExercicio) & ") "
        lstr_SQL = lstr_SQL & "   AND A.idSituacao = 0 "
        lstr_SQL = lstr_SQL & "   AND A.idClassificacao = 2"
        ' Picks, per UG, account and retention code, the latest dtVigencia not after the movement
        ' date. A rule that starts after the movement date is therefore ignored.
        lstr_SQL = lstr_SQL & "   AND A.dtVigencia = (SELECT MAX(B.dtVigencia) "
        lstr_SQL = lstr_SQL & "                         FROM PPARetencao B "
        lstr_SQL = lstr_SQL & "                        WHERE A.cdUnidadeGestora = B.cdUnidadeGestora "
        lstr_SQL = lstr_SQL & "                          AND A.cdContacontabil = B.cdContaContabil "
        lstr_SQL = lstr_SQL & "                          AND A.cdRetencao = B.cdRetencao "
        lstr_SQL = lstr_SQL & "   AND B.dtVigencia <= " & funSQLAjustaData(c_date_dtMovimento) & ")"

        If supCreateRecordset(lstr_SQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_Retencao) = 0 Then
            ContaUtilizaControleRetencoes = Not lrec_Retencao.EOF
            Call lrec_Retencao.Close()
        End If

    End Function

    ''' <summary>
    ''' Suggests a due date from the account's rule in force on c_date_dtMovimento. The sentinel
    ''' comes back when the account is not controlled, no rule is found, the rule's idTipoSugestao
    ''' is 1, or the query fails.
    ''' </summary>
    Public Function CalculaPrevisaoDeVencimento() As Date

        Dim lstr_SQL As String
        Dim lrec_Retencao As VBLibrary.DAORecordset
        Dim lstr_Data As String
        Dim ldt_Movimento As Date
        Dim lint_Dia As Short

        CalculaPrevisaoDeVencimento = #1/1/1900#

        ' The same control check that InsereRetencao makes, so uncontrolled accounts never get a
        ' suggested date.
        If ContaUtilizaControleRetencoes() = False Then Exit Function

        lstr_SQL = "SELECT idTipoSugestao"
        lstr_SQL = lstr_SQL & " , idDiasSugestao as nrDiaPrevisao "
        lstr_SQL = lstr_SQL & " FROM PPARetencao A"
        lstr_SQL = lstr_SQL & " WHERE A.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & c_int_cdUnidadeGestora & "," & CStr(glbExercicio) & ") "
        lstr_SQL = lstr_SQL & "   AND A.cdContaContabil = " & c_lng_cdContaContabil
        lstr_SQL = lstr_SQL & "   AND A.idSituacao = 0 "
        lstr_SQL = lstr_SQL & "   AND A.dtVigencia = (SELECT MAX(b.dtVigencia) "
        lstr_SQL = lstr_SQL & "                         FROM PPARetencao B "
        lstr_SQL = lstr_SQL & "                        WHERE A.cdUnidadeGestora = B.cdUnidadeGestora "
        lstr_SQL = lstr_SQL & "                          AND A.cdContacontabil = B.cdContaContabil "
        lstr_SQL = lstr_SQL & "                          AND A.cdRetencao = B.cdRetencao "
        lstr_SQL = lstr_SQL & "                          AND B.dtVigencia <= " & funSQLAjustaData(c_date_dtMovimento)
        lstr_SQL = lstr_SQL & "                      ) "

        If supCreateRecordset(lstr_SQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_Retencao) = 0 Then

            If lrec_Retencao.EOF Then
                lrec_Retencao.Close()
            Else
                ' idTipoSugestao 1 yields no suggestion. Any other value computes a date and then
                ' moves it back to a working day.
                If lrec_Retencao("idTipoSugestao").Value <> 1 Then

                    ldt_Movimento = c_date_dtMovimento
                    lstr_Data = ""
                    lint_Dia = lrec_Retencao("nrDiaPrevisao").Value

                    ' Loads the holiday list around the movement date so that fugVerificaDiaUtil
                    ' and fugIncrementaDiasUteis below can see holidays.
                    Call sugCarregaListaFeriados(ldt_Movimento)

                    Select Case lrec_Retencao("idTipoSugestao").Value

                        ' Builds day/month/year text for the configured day in the month after the
                        ' movement. If that day does not exist, it steps the day down until the
                        ' text is a valid date. For day 31 and a following month of 30 days, the
                        ' result is day 30.
                        Case 2 ' Mês Subsequente
                            ldt_Movimento = DateAdd6("m", 1, ldt_Movimento)
                            lstr_Data = lint_Dia & "/" & Month(ldt_Movimento) & "/" & Year(ldt_Movimento)

                            While IsDate6(lstr_Data) = False
                                lint_Dia = lint_Dia - 1
                                lstr_Data = lint_Dia & "/" & Month(ldt_Movimento) & "/" & Year(ldt_Movimento)
                                ' If the day falls below zero, the sentinel is returned.
                                If lint_Dia < 0 Then Exit Function
                            End While

                            CalculaPrevisaoDeVencimento = CDate6(lstr_Data)

                        Case 3 ' Qtde dias úteis

                            ' Counts the configured number of working days forward from the
                            ' movement date.
                            CalculaPrevisaoDeVencimento = fugIncrementaDiasUteis(c_date_dtMovimento, ByVal6(lrec_Retencao("nrDiaPrevisao").Value))

                        Case 4 ' Qtde dias corridos

                            ' Adds the configured number of calendar days, with no working-day
                            ' counting.
                            CalculaPrevisaoDeVencimento = DateAdd6("d", lrec_Retencao("nrDiaPrevisao").Value, c_date_dtMovimento)

                    End Select

                    ' Applies to every case above. A result on a weekend or holiday moves back one
                    ' day at a time until fugVerificaDiaUtil accepts it, so the due date is never
                    ' later than the computed day.
                    Do While fugVerificaDiaUtil(CalculaPrevisaoDeVencimento) = False
                        CalculaPrevisaoDeVencimento = DateAdd6("d", -1, CalculaPrevisaoDeVencimento)
                    Loop

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Writes c_cur_vlRetencao into ControleRetencao, either by adding to an existing "baixa sem
    ''' origem" row for the same extra document or by inserting a new row. Side effects on the
    ''' fields: c_lng_nrLancamento ends holding the row used, c_lng_cdRetencao is filled when zero,
    ''' and the accounting-number fields may be adjusted.
    ''' </summary>
    Public Function InsereRetencao() As Boolean

        ' Insere um registro de um documento extra na tabela de controle de retencao.

        Dim lstr_SQL As String
        Dim lrec_DataSet As VBLibrary.DAORecordset
        Dim lint_Exercicio As Integer
        Dim lbln_jaExiste As Boolean

        lstr_SQL = ""

        ' Lets callers that never set DataBaseMovto or DataBaseMovtoODBC fall back to the global
        ' movement connections.
        If c_DataBaseMovto Is Nothing Then c_DataBaseMovto = glbDatabaseMvto
        If c_DataBaseMovtoODBC Is Nothing Then c_DataBaseMovtoODBC = glbDatabaseMvtoODBC

        ' Uncontrolled accounts report success without writing anything. Callers cannot tell a
        ' skipped insert from a real one by the result alone.
        If Not ContaUtilizaControleRetencoes() Then
            InsereRetencao = True
            Exit Function
        End If

        If c_lng_cdRetencao = 0 Then
            c_lng_cdRetencao = funRetornacdRetencao(c_int_cdUnidadeGestora, c_lng_cdContaContabil)
        End If

        lbln_jaExiste = False

        ' Only a "baixa sem origem" row with no settlement entry number looks for a row to
        ' accumulate into. The match is on UG and the extra document's UG, number and year.
        If c_int_idTipo = enumIdTipoRetencao.enuidTipo_BaixaSemOrigem And c_lng_nrLancamentoContabilBaixa = 0 Then
            lstr_SQL = "SELECT nrLancamento"
            lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
            lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
            lstr_SQL = lstr_SQL & "   AND idTipo = " & enumIdTipoRetencao.enuidTipo_BaixaSemOrigem
            lstr_SQL = lstr_SQL & "   AND cdUnidadeGestoraDoctoExtra = " & CStr(c_int_cdUnidadeGestoraDoctoExtra)
            lstr_SQL = lstr_SQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(c_str_nrDocumentoExtra)
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra = " & CStr(c_int_dtAnoEmissaoDoctoExtra)

            If supConsultaSQL(lstr_SQL, 0, glbDatabaseMvtoODBC, lrec_DataSet) = False Then
                Exit Function
            End If

            If lrec_DataSet.EOF = False Then
                lbln_jaExiste = True
                c_lng_nrLancamento = lrec_DataSet("nrLancamento").Value
            End If

            Call lrec_DataSet.Close()
        End If

        ' Accumulates into the existing row: a stored 100 plus a new 25 becomes 125. No new
        ' nrLancamento is taken in this case.
        If lbln_jaExiste Then
            lstr_SQL = "UPDATE ControleRetencao SET vlRetencao = vlRetencao + " & funSQLAjustaNumericoDecimal(c_cur_vlRetencao)
            lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
            lstr_SQL = lstr_SQL & "   AND nrLancamento = " & c_lng_nrLancamento
        Else
            ' New rows get the next number from the retention-control sequence of the exercise
            ' read from the ODBC connection string.
            lint_Exercicio = fugObterExercicioStringConexao(c_DataBaseMovtoODBC.Connect)
            c_lng_nrLancamento = fugObterProximaNumeracao(GARMETIX.Financeira.Dominio.enumProximaNumeracao.enuNrLancamentoControleRetencao, CShort(lint_Exercicio), -1)

            lstr_SQL = "INSERT INTO ControleRetencao ("
            lstr_SQL = lstr_SQL & " cdUnidadeGestora, "
            lstr_SQL = lstr_SQL & " nrLancamento, "
            lstr_SQL = lstr_SQL & " nrLancamentoAnterior, "
            lstr_SQL = lstr_SQL & " cdContaContabil, "
            lstr_SQL = lstr_SQL & " cdFornecedor, "
            lstr_SQL = lstr_SQL & " cdFonteRecurso, "
            lstr_SQL = lstr_SQL & " cdAplicacao, "
            lstr_SQL = lstr_SQL & " idTipo, "
            lstr_SQL = lstr_SQL & " idEmpenho, "
            lstr_SQL = lstr_SQL & " dtAnoEmissao, "
            lstr_SQL = lstr_SQL & " nrEmpenho, "
            lstr_SQL = lstr_SQL & " nrSequenciaSubempenho, "
            lstr_SQL = lstr_SQL & " cdUnidadeGestoraDoctoExtra, "
            lstr_SQL = lstr_SQL & " dtAnoEmissaoDoctoExtra, "
            lstr_SQL = lstr_SQL & " nrDocumentoExtra, "
            lstr_SQL = lstr_SQL & " dtPrevisaoVencimento, "
            lstr_SQL = lstr_SQL & " dtMovimento, "
            lstr_SQL = lstr_SQL & " dsHistorico, "
            lstr_SQL = lstr_SQL & " vlRetencao, "
            lstr_SQL = lstr_SQL & " idImplantacaoMovto,"
            lstr_SQL = lstr_SQL & " nrSequencia, "
            lstr_SQL = lstr_SQL & " nrLancamentoContabilOrigem, "
            lstr_SQL = lstr_SQL & " nrLancamentoContabilBaixa, "
            lstr_SQL = lstr_SQL & " cdRetencao "
            lstr_SQL = lstr_SQL & " ) VALUES ("
            lstr_SQL = lstr_SQL & CStr(c_int_cdUnidadeGestora)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_nrLancamento)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_nrLancamentoAnterior)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_cdContaContabil)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_cdFornecedor)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_cdFonteRecurso)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_cdAplicacao)
            lstr_SQL = lstr_SQL & ", " & CStr(c_int_idTipo)
            lstr_SQL = lstr_SQL & ", " & CStr(c_int_idEmpenho)
            lstr_SQL = lstr_SQL & ", " & CStr(c_int_dtAnoEmissao)
            ' A blank commitment or extra document number is stored as "000000", the same
            ' placeholder the unlink methods write.
            lstr_SQL = lstr_SQL & ", " & funSQLAjustaString(If(Trim(c_str_nrEmpenho) = "", "000000", c_str_nrEmpenho))
            lstr_SQL = lstr_SQL & ", " & CStr(c_int_nrSequenciaSubempenho)
            lstr_SQL = lstr_SQL & ", " & CStr(c_int_cdUnidadeGestoraDoctoExtra)
            lstr_SQL = lstr_SQL & ", " & CStr(c_int_dtAnoEmissaoDoctoExtra)
            lstr_SQL = lstr_SQL & ", " & funSQLAjustaString(If(Trim(c_str_nrDocumentoExtra) = "", "000000", c_str_nrDocumentoExtra))

            ' Dates at or before the sentinel go to the database as NULL.
            If c_date_dtPrevisaoVencimento <= #1/1/1900# Then
                lstr_SQL = lstr_SQL & ", NULL"
            Else
                lstr_SQL = lstr_SQL & ", " & funSQLAjustaData(c_date_dtPrevisaoVencimento)
            End If

            lstr_SQL = lstr_SQL & ", " & funSQLAjustaData(c_date_dtMovimento)
            lstr_SQL = lstr_SQL & ", " & funSQLAjustaString(c_str_dsHistorico)
            lstr_SQL = lstr_SQL & ", " & funSQLAjustaNumericoDecimal(c_cur_vlRetencao)
            lstr_SQL = lstr_SQL & ", " & CStr(If(c_int_idImplantacaoMovto <> 0, c_int_idImplantacaoMovto, 1))
            lstr_SQL = lstr_SQL & ", " & c_lng_nrSequencia

            ' When a row arrives with no accounting numbers and no commitment or extra document
            ' year, nrSequencia becomes the settlement number for "baixa sem origem" and the
            ' origin number otherwise. These assignments stay on the object after the call.
            If c_lng_nrLancamentoContabilOrigem = 0 And c_lng_nrLancamentoContabilBaixa = 0 And c_lng_nrSequencia <> 0 And c_int_dtAnoEmissao = 0 And c_int_dtAnoEmissaoDoctoExtra = 0 Then
                If c_int_idTipo = enumIdTipoRetencao.enuidTipo_BaixaSemOrigem Then
                    c_lng_nrLancamentoContabilBaixa = c_lng_nrSequencia
                Else
                    c_lng_nrLancamentoContabilOrigem = c_lng_nrSequencia
                End If
            End If

            ' Keeps only the column that matches the type. For example, a "baixa sem origem" row
            ' with nrSequencia 500 and no other numbers is stored with settlement 500 and origin
            ' 0.
            If c_int_idTipo = enumIdTipoRetencao.enuidTipo_BaixaSemOrigem Then
                c_lng_nrLancamentoContabilOrigem = 0
            Else
                c_lng_nrLancamentoContabilBaixa = 0
            End If

            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_nrLancamentoContabilOrigem)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_nrLancamentoContabilBaixa)
            lstr_SQL = lstr_SQL & ", " & CStr(c_lng_cdRetencao)
            lstr_SQL = lstr_SQL & " )"

        End If

        ' Both branches end here. True requires the UPDATE or INSERT to report 0 through the
        ' instance connections.
        If supCreateRecordset(lstr_SQL, 0, c_DataBaseMovto, c_DataBaseMovtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_DataSet) = 0 Then
            InsereRetencao = True
        End If

    End Function

    Private Function funRetencaoAlterada() As Boolean
        Dim lstr_SQL As String
        Dim lrec_RS As VBLibrary.DAORecordset

        funRetencaoAlterada = False
        lstr_SQL = "SELECT 1"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND cdContaContabil = " & CStr(c_lng_cdContaContabil)
        lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
        lstr_SQL = lstr_SQL & "   AND (vlRetencao <> " & funSQLAjustaNumericoDecimal(c_cur_vlRetencao)

        If c_date_dtPrevisaoVencimento <= #1/1/1900# Then
            lstr_SQL = lstr_SQL & "     OR dtPrevisaoVencimento IS NULL"
        Else
            lstr_SQL = lstr_SQL & "     OR dtPrevisaoVencimento <> " & funSQLAjustaData(c_date_dtPrevisaoVencimento)
        End If

        lstr_SQL = lstr_SQL & " )"

        If c_lng_nrSequencia > 0 Then
            lstr_SQL = lstr_SQL & "   AND (nrSequencia = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "       )"
        End If

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) = 0 Then
            funRetencaoAlterada = Not lrec_RS.EOF
            Call lrec_RS.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns True when the current document may be deleted. It returns False, filling
    ''' parMensagemErro, when any selected account, or any other account of the same document,
    ''' already has a linked row. The loop overwrites the account, value and due-date fields with
    ''' each selected item.
    ''' </summary>
    Public Function VerificaRetencoesVinculadas(ByRef parMensagemErro As String, Optional ByVal parValidaVinculo As Boolean = True, Optional ByVal parValidaVinculoOutrasContas As Boolean = True) As Boolean
        Dim lrec_RS As VBLibrary.DAORecordset
        Dim lint_cont As Short
        VerificaRetencoesVinculadas = False

        Dim lstr_SQL As String = ""
        Dim lstr_Contas As String = ""
        Dim lbol_RetencaoVinculada As Boolean = False
        Dim lstr_Mensagem As String = ""

        For lint_cont = 1 To UBound6(c_var_ItensSelecionados, 1)

            c_lng_cdContaContabil = c_var_ItensSelecionados(lint_cont)(1)
            c_cur_vlRetencao = c_var_ItensSelecionados(lint_cont)(2)
            c_date_dtPrevisaoVencimento = c_var_ItensSelecionados(lint_cont)(3)

            ' AndAlso skips the per-account lookup entirely when parValidaVinculo is False. The
            ' loop then only builds the account list.
            If parValidaVinculo AndAlso ExisteVinculoRetencao() Then
                lbol_RetencaoVinculada = True
                Exit For
            End If

            ' Builds a comma list of the selected accounts, for example "101,205", for the NOT IN
            ' filter below.
            If Trim(lstr_Contas) <> "" Then
                lstr_Contas = lstr_Contas & ","
            End If

            lstr_Contas = lstr_Contas & c_lng_cdContaContabil

        Next lint_cont

        ' Checks linked rows in accounts outside the selection. With an empty selection there is
        ' no NOT IN clause, so every account of the document is checked.
        If Not lbol_RetencaoVinculada And parValidaVinculoOutrasContas Then
            lstr_SQL = "SELECT 1"
            lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
            lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)

            If Trim(lstr_Contas) <> "" Then
                lstr_SQL = lstr_SQL & "   AND cdContaContabil NOT IN (" & lstr_Contas & ")"
            End If

            lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
            lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
            lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
            lstr_SQL = lstr_SQL & "   AND idTipo = " & enumIdTipoRetencao.enuidTipo_Vinculado

            If c_lng_nrSequencia > 0 Then
                lstr_SQL = lstr_SQL & "   AND ( nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
                lstr_SQL = lstr_SQL & "    OR   nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
                lstr_SQL = lstr_SQL & "    OR   nrSequencia = " & CStr(c_lng_nrSequencia)
                lstr_SQL = lstr_SQL & "       )"
            End If

            ' If the query itself fails, the method returns False without setting parMensagemErro.
            If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) <> 0 Then
                Exit Function
            End If
            lbol_RetencaoVinculada = Not lrec_RS.EOF
            Call lrec_RS.Close()
        End If


        If lbol_RetencaoVinculada Then

            ' The message names the document as number/year, adding the sub-commitment and entry
            ' number only when they are above zero.
            lstr_Mensagem = "Este documento (" & c_str_nrEmpenho & "/" & CStr(c_int_dtAnoEmissao)

            If c_int_nrSequenciaSubempenho > 0 Then
                lstr_Mensagem = lstr_Mensagem & " Sub: " & CStr(c_int_nrSequenciaSubempenho)
            End If

            If c_lng_nrSequencia > 0 Then
                lstr_Mensagem = lstr_Mensagem & " - Lançamento: " & CStr(c_lng_nrSequencia)
            End If

            lstr_Mensagem = lstr_Mensagem & ") possui retenções que já estão vinculadas a um Documento Extraorçamentário." & vbCrLf & vbCrLf

            lstr_Mensagem = lstr_Mensagem & "É necessário realizar a exclusão do vínculo da retenção através da funcionalidade de Controle de Retenções (CP / Consultas / Controles Específicos ou ST / Consultas / Controles Específicos) antes de realizar a exclusão do lançamento." & vbCrLf & vbCrLf
            lstr_Mensagem = lstr_Mensagem & "Para localizar os vínculos, utilizar o filtro de 'Origem da Retenção'."

            parMensagemErro = lstr_Mensagem

        Else

            VerificaRetencoesVinculadas = True

        End If
    End Function

    ''' <summary>
    ''' True when a linked row exists for the current UG, account, commitment and sub-commitment,
    ''' narrowed by nrSequencia when it is above zero. Returns False when the query fails.
    ''' </summary>
    Public Function ExisteVinculoRetencao() As Boolean
        Dim lstr_SQL As String
        Dim lrec_RS As VBLibrary.DAORecordset

        ExisteVinculoRetencao = False

        lstr_SQL = "SELECT 1"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND cdContaContabil = " & CStr(c_lng_cdContaContabil)
        lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
        lstr_SQL = lstr_SQL & "   AND idTipo = " & enumIdTipoRetencao.enuidTipo_Vinculado

        If c_lng_nrSequencia > 0 Then
            lstr_SQL = lstr_SQL & "   AND (nrSequencia = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "       )"
        End If

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) = 0 Then
            ExisteVinculoRetencao = Not lrec_RS.EOF
            Call lrec_RS.Close()
        End If
    End Function

    ''' <summary>
    ''' Appends c_str_dsHistorico to the history of every matching row. Rows are chosen by
    ''' c_lng_nrLancamento when it is nonzero, otherwise by the commitment key. The account filter
    ''' applies only when c_lng_cdContaContabil is nonzero.
    ''' </summary>
    Public Function AtualizaHistorico() As Boolean
        Dim lrec_RS As VBLibrary.DAORecordset
        Dim lstr_SQL As String
        Dim lstr_SQL_Update As String
        Dim lstr_Observacao As String
        AtualizaHistorico = False
        lstr_SQL = "SELECT nrLancamento, dsHistorico"
        lstr_Observacao = ""
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)

        If c_lng_cdContaContabil <> 0 Then
            lstr_SQL = lstr_SQL & "   AND cdContaContabil = " & CStr(c_lng_cdContaContabil)
        End If

        If c_lng_nrLancamento = 0 Then
            lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
            lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
            lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)

            If c_lng_nrSequencia > 0 Then
                lstr_SQL = lstr_SQL & "   AND (nrSequencia = " & CStr(c_lng_nrSequencia)
                lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
                lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
                lstr_SQL = lstr_SQL & "       )"
            End If
        Else
            lstr_SQL = lstr_SQL & "   AND nrLancamento = " & CStr(c_lng_nrLancamento)
        End If

        If supCreateRecordset(lstr_SQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) <> 0 Then
            Exit Function
        End If

        While Not lrec_RS.EOF

            ' New history is the trimmed old text, a space, then the note: "A" with note "B"
            ' becomes "A B".
            lstr_Observacao = Trim(lrec_RS("dsHistorico").Value)
            lstr_SQL_Update = "UPDATE ControleRetencao"
            lstr_SQL_Update = lstr_SQL_Update & "   SET dsHistorico = " & funSQLAjustaString(lstr_Observacao & " " & c_str_dsHistorico)
            lstr_SQL_Update = lstr_SQL_Update & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
            lstr_SQL_Update = lstr_SQL_Update & "   AND nrLancamento = " & lrec_RS("nrLancamento").Value

            ' Stops at the first failed update and returns False. Rows already updated keep their
            ' new history.
            If supCreateRecordset(lstr_SQL_Update, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma) <> 0 Then
                Exit Function
            End If

            Call lrec_RS.MoveNext()
        End While
        Call lrec_RS.Close()

        AtualizaHistorico = True
    End Function

    ''' <summary>
    ''' Maps the three enumIdTipoRetencao values to display text. Any other value yields
    ''' "Indefinido".
    ''' </summary>
    Public Function funRetornaDescricaoTipoRetencao(ByVal parTipoRetencao As enumIdTipoRetencao) As String
        Dim lstr_Retorno As String = "Indefinido"

        Select Case parTipoRetencao
            Case enumIdTipoRetencao.enuidTipo_BaixaSemOrigem
                lstr_Retorno = "Baixa sem Origem"
            Case enumIdTipoRetencao.enuidTipo_OrigemSemBaixa
                lstr_Retorno = "Origem sem Baixa"
            Case enumIdTipoRetencao.enuidTipo_Vinculado
                lstr_Retorno = "Vinculado"
        End Select

        funRetornaDescricaoTipoRetencao = lstr_Retorno
    End Function

    ''' <summary>
    ''' Deletes unlinked rows of the current commitment that have the given idTipo, together with
    ''' their aliquot detail. Rows are not deleted when a linked row exists for the same account and
    ''' commitment. parExcluiTodos drops the account filter so that every account of the commitment
    ''' is considered.
    ''' </summary>
    Public Function ExcluiRetencaoEmpenho(ByVal parExcluiTodos As Boolean) As Boolean
        Dim lstr_SQL As String
        Dim lctn_Dados As New clsContainerDB

        ExcluiRetencaoEmpenho = False

        lstr_SQL = "SELECT cdUnidadeGestora,nrLancamento FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)

        If Not parExcluiTodos Then
            lstr_SQL = lstr_SQL & "   AND cdContaContabil = " & CStr(c_lng_cdContaContabil)
        End If

        lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
        lstr_SQL = lstr_SQL & "   AND idTipo = " & CStr(c_int_idTipo)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra = 0"

        ' A retention code of zero means all codes.
        If c_lng_cdRetencao > 0 Then
            lstr_SQL = lstr_SQL & "   AND cdRetencao = " & CStr(c_lng_cdRetencao)
        End If

        If c_lng_nrSequencia > 0 Then
            lstr_SQL = lstr_SQL & "   AND (nrSequencia = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "       )"
        End If

        ' Spares an unlinked row when a linked row exists with a different nrLancamento and the
        ' same account, commitment and sub-commitment. This is the situation left after a partial
        ' link split one withholding into two rows.
        lstr_SQL = lstr_SQL & "   AND NOT EXISTS (SELECT 1"
        lstr_SQL = lstr_SQL & "                     FROM ControleRetencao A"
        lstr_SQL = lstr_SQL & "                    WHERE A.cdUnidadeGestora = ControleRetencao.cdUnidadeGestora"
        lstr_SQL = lstr_SQL & "                      AND A.nrLancamento <> ControleRetencao.nrLancamento"

        If c_lng_nrSequencia > 0 Then
            lstr_SQL = lstr_SQL & "   AND (A.nrSequencia = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  A.nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  A.nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "       )"
        End If

        lstr_SQL = lstr_SQL & "                      AND A.dtAnoEmissaoDoctoExtra > 0"
        lstr_SQL = lstr_SQL & "                      AND A.cdContaContabil = ControleRetencao.cdContaContabil"
        lstr_SQL = lstr_SQL & "                      AND A.idEmpenho = ControleRetencao.idEmpenho"
        lstr_SQL = lstr_SQL & "                      AND A.nrEmpenho = ControleRetencao.nrEmpenho"
        lstr_SQL = lstr_SQL & "                      AND A.dtAnoEmissao = ControleRetencao.dtAnoEmissao"
        lstr_SQL = lstr_SQL & "                      AND A.nrSequenciaSubEmpenho = ControleRetencao.nrSequenciaSubEmpenho)"

        lctn_Dados.Servico = enumContainerDBServico.enuDelete
        lctn_Dados.Inicializar("ControleRetencao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuMovimento, CType(512, SULibrary.TipoParametro))
        lctn_Dados.CamposChave = "cdUnidadeGestora,nrLancamento"

        Call lctn_Dados.Data.LoadFromSQL(lstr_SQL, glbDatabaseMvtoODBC, 0, False)

        If Not lctn_Dados.Data.EOF Then
            ' Aliquot detail is removed row by row before the main delete. If any removal fails,
            ' the method returns False before any ControleRetencao row is deleted.
            If UsaDetalhamentoAliquota Then
                Call lctn_Dados.Data.MoveFirst()
                While Not lctn_Dados.Data.EOF
                    If Not ExcluirAliquotasDetalhamentoRet(lctn_Dados.Data.FieldByName("cdUnidadeGestora").AsInteger, lctn_Dados.Data.FieldByName("nrLancamento").AsInteger) Then
                        Exit Function
                    End If

                    Call lctn_Dados.Data.MoveNext()
                End While
            End If

            ' Rewinds the container, which the aliquot loop left at EOF, before Executar runs the
            ' keyed delete.
            Call lctn_Dados.Data.MoveFirst()

            If Not lctn_Dados.Executar Then Exit Function
        End If


        ' Also True when nothing matched, since an empty selection skips both the aliquot loop and
        ' the delete.
        ExcluiRetencaoEmpenho = True

    End Function

    ''' <summary>
    ''' Returns the stored due date of the commitment row with this exact nrSequencia and idTipo 1
    ''' or 3. When none has a date, supValorSQL returns the sentinel default.
    ''' </summary>
    Public Function RetornaPrevisaoVencimento() As Date
        Dim lstr_SQL As String

        lstr_SQL = "SELECT dtPrevisaoVencimento"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND cdContaContabil = " & CStr(c_lng_cdContaContabil)
        lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrSequenciaSubempenho = " & CStr(c_int_nrSequenciaSubempenho)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
        lstr_SQL = lstr_SQL & "   AND nrsequencia = " & c_lng_nrSequencia
        lstr_SQL = lstr_SQL & "   AND idTipo in (1,3)"

        lstr_SQL = lstr_SQL & "   AND dtPrevisaoVencimento IS NOT NULL"

        RetornaPrevisaoVencimento = supValorSQL(lstr_SQL, 0, glbDatabaseMvtoODBC, "dtPrevisaoVencimento", #1/1/1900#)
    End Function

    ''' <summary>
    ''' Undoes the links between the current extra document and its retention rows, returning the
    ''' linked amounts to the commitment side. The amounts come from c_var_ItensSelecionados, or
    ''' from the database when the document is fully annulled or has a single retention. The saldo
    ''' and annulment amounts decide whether rows are deleted, reduced or split.
    ''' </summary>
    Public Function ExcluiVinculoBaixa() As Boolean
        Dim lrec_RS As VBLibrary.DAORecordset
        Dim lstr_SQL As String
        Dim lint_Qtd As Short
        ExcluiVinculoBaixa = False
        lstr_SQL = ""
        ' Saved because subClonaRetencao overwrites c_date_dtMovimento with the cloned row's date.
        Dim dtMovimento As Date = c_date_dtMovimento
        Dim ldbl_ValorOrigem As Decimal
        Dim ldbl_vlRetencao As Decimal
        Dim lint_NrLancamento As Integer
        Dim lint_cdUnidadeGestora As Short

        ' Rounding to two decimals means a saldo of 100.004 and an annulment of 100.00 count as
        ' equal. With a single retention row, the list is rebuilt even on a partial annulment.
        If Round6(c_cur_vlSaldoDoctoExtra, 2) = Round6(c_cur_vlAnulacaoDoctoExtra, 2) Or RetornaQtdeRetencoes() = 1 Then

            ' Discards the caller's selection. The loop then appends one item per row at indexes
            ' 1, 2 and so on.
            Redim6(c_var_ItensSelecionados, New Integer(1) {})

            lstr_SQL = "SELECT cdUnidadeGestora, nrLancamento, vlRetencao"
            lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
            lstr_SQL = lstr_SQL & " WHERE dtAnoEmissaoDoctoExtra = " & CStr(c_int_dtAnoEmissaoDoctoExtra)
            lstr_SQL = lstr_SQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(c_str_nrDocumentoExtra)
            lstr_SQL = lstr_SQL & "   AND cdUnidadeGestoraDoctoExtra = " & CStr(c_int_cdUnidadeGestoraDoctoExtra)

            If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) <> 0 Then
                Exit Function
            End If

            While Not lrec_RS.EOF

                ' Grows the list by one slot, keeping the items already stored.
                RedimPreserve6(c_var_ItensSelecionados, New Integer() {0, UBound6(c_var_ItensSelecionados, 1) + 1})

                ldbl_ValorOrigem = lrec_RS("vlRetencao").Value
                ldbl_vlRetencao = lrec_RS("vlRetencao").Value
                lint_NrLancamento = lrec_RS("nrLancamento").Value
                lint_cdUnidadeGestora = lrec_RS("cdUnidadeGestora").Value

                ' On a partial annulment the origin keeps only the annulled amount. A 300 row with
                ' saldo 300 and annulment 120 becomes item (1) = 120, (2) = 300.
                If Round6(c_cur_vlSaldoDoctoExtra, 2) > Round6(c_cur_vlAnulacaoDoctoExtra, 2) Then
                    ldbl_ValorOrigem = c_cur_vlAnulacaoDoctoExtra
                End If

                c_var_ItensSelecionados(UBound6(c_var_ItensSelecionados, 1)) = Array6(lint_NrLancamento, ldbl_ValorOrigem, ldbl_vlRetencao, lint_cdUnidadeGestora)

                Call lrec_RS.MoveNext()

            End While
            Call lrec_RS.Close()

        End If

        ' Exclui as retencoes que foram selecionadas no documento extra.
        For lint_Qtd = 1 To UBound6(c_var_ItensSelecionados, 1)

            ' A split is needed only when the retained amount is larger than the amount returning
            ' to origin. In the example, 300 exceeds 120.
            If CDec(c_var_ItensSelecionados(lint_Qtd)(2)) > CDec(c_var_ItensSelecionados(lint_Qtd)(1)) Then
                ' Loads the item's row into the fields as a template for the new row, keeping the
                ' current nrLancamento field until InsereRetencao replaces it.
                Call subClonaRetencao(CInt(c_var_ItensSelecionados(lint_Qtd)(3)), c_var_ItensSelecionados(lint_Qtd)(0))

                ' New row value: with an annulment it is retained minus origin, 300 - 120 = 180.
                ' Without one it is the origin amount itself.
                If c_cur_vlAnulacaoDoctoExtra > 0 Then
                    c_cur_vlRetencao = c_var_ItensSelecionados(lint_Qtd)(2) - c_var_ItensSelecionados(lint_Qtd)(1)
                Else
                    c_cur_vlRetencao = c_var_ItensSelecionados(lint_Qtd)(1)
                End If


                c_date_dtMovimento = dtMovimento
                c_lng_idPlanoConta = fugBuscaVigenciaPlanoConta(c_date_dtMovimento)

                ' InsereRetencao writes under c_int_cdUnidadeGestora, so the item's UG is swapped
                ' in for the insert and restored afterwards.
                Dim lint_cdUnidadeGestoraSel As Short = c_int_cdUnidadeGestora

                c_int_cdUnidadeGestora = c_var_ItensSelecionados(lint_Qtd)(3)

                'insere no control de retenção 
                If Not Me.InsereRetencao Then
                    Exit Function
                End If


                ' Rescales the original row's detail to the origin amount and copies the same
                ' proportions onto the newly inserted row's value.
                If Not ClonarAliquotasDetalhamentoRet(c_var_ItensSelecionados(lint_Qtd)(3), c_var_ItensSelecionados(lint_Qtd)(0), c_var_ItensSelecionados(lint_Qtd)(1), c_lng_nrLancamento, c_cur_vlRetencao) Then
                    Exit Function
                End If

                ' Looks for RetencaoFonteDocExtra rows pointing at the old row, reading the result
                ' from glbSnapShot. If any exist, they are repointed to the number InsereRetencao
                ' just used, which the nrLancamento property now returns.
                lstr_SQL = "SELECT TOP 1 1"
                lstr_SQL = lstr_SQL & " FROM RetencaoFonteDocExtra"
                lstr_SQL = lstr_SQL & " where cdUnidadeGestora = " & c_var_ItensSelecionados(lint_Qtd)(3)
                lstr_SQL = lstr_SQL & "   and nrSequenciaControleRetencao = " & c_var_ItensSelecionados(lint_Qtd)(0)

                'atualiza contabil retenção fonte doc. extra
                If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma) <> 0 Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    lstr_SQL = "UPDATE RETENCAOFONTEDOCEXTRA"
                    lstr_SQL = lstr_SQL & " SET nrSequenciaControleRetencao = " & CStr(nrLancamento)
                    lstr_SQL = lstr_SQL & " where cdUnidadeGestora = " & c_var_ItensSelecionados(lint_Qtd)(3)
                    lstr_SQL = lstr_SQL & "   and nrSequenciaControleRetencao = " & c_var_ItensSelecionados(lint_Qtd)(0)

                    If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma) <> 0 Then
                        Exit Function
                    End If
                End If

                c_int_cdUnidadeGestora = lint_cdUnidadeGestoraSel

            End If


            ' Full annulment deletes the item's row if it is still "baixa sem origem". A partial
            ' one sets such a row to saldo minus annulment: 300 - 120 = 180.
            If Round6(c_cur_vlSaldoDoctoExtra, 2) = Round6(c_cur_vlAnulacaoDoctoExtra, 2) Then

                lstr_SQL = "DELETE FROM ControleRetencao"
                lstr_SQL = lstr_SQL & " WHERE idTipo = " & enumIdTipoRetencao.enuidTipo_BaixaSemOrigem
                lstr_SQL = lstr_SQL & "   AND cdUnidadeGestora = " & c_var_ItensSelecionados(lint_Qtd)(3)
                lstr_SQL = lstr_SQL & "   AND nrLancamento = " & c_var_ItensSelecionados(lint_Qtd)(0)

                If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_RS) <> 0 Then
                    Exit Function
                End If

            Else

                lstr_SQL = "UPDATE ControleRetencao SET vlRetencao = " & funSQLAjustaNumericoDecimal(Round6(c_cur_vlSaldoDoctoExtra, 2) - Round6(c_cur_vlAnulacaoDoctoExtra, 2))
                lstr_SQL = lstr_SQL & " WHERE idTipo = " & enumIdTipoRetencao.enuidTipo_BaixaSemOrigem
                lstr_SQL = lstr_SQL & "   AND cdUnidadeGestora = " & c_var_ItensSelecionados(lint_Qtd)(3)
                lstr_SQL = lstr_SQL & "   AND nrLancamento = " & c_var_ItensSelecionados(lint_Qtd)(0)

                If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_RS) <> 0 Then
                    Exit Function
                End If

            End If

            ' funRetornaidTipoControleRetencao reads the idTipo that supValorSQL returns for the
            ' rows of this extra document. When that is "vinculado", the item's row is unlinked
            ' and returned to "origem sem baixa".
            If funRetornaidTipoControleRetencao() = enumIdTipoRetencao.enuidTipo_Vinculado Then

                lstr_SQL = "UPDATE ControleRetencao"
                lstr_SQL = lstr_SQL & " SET dtAnoEmissaoDoctoExtra = 0 "
                lstr_SQL = lstr_SQL & "   ,  cdUnidadeGestoraDoctoExtra = 0"
                lstr_SQL = lstr_SQL & "   ,  nrDocumentoExtra = " & funSQLAjustaString("000000")
                lstr_SQL = lstr_SQL & "   ,  idTipo = " & enumIdTipoRetencao.enuidTipo_OrigemSemBaixa

                ' After a split, the row keeps only the amount returning to origin. With an
                ' annulment its value is set to (1); otherwise (1) is subtracted from its current
                ' value.
                If CDec(c_var_ItensSelecionados(lint_Qtd)(2)) > CDec(c_var_ItensSelecionados(lint_Qtd)(1)) Then
                    If c_cur_vlAnulacaoDoctoExtra > 0 Then
                        lstr_SQL = lstr_SQL & " , vlRetencao = " & funSQLAjustaNumericoDecimal(c_var_ItensSelecionados(lint_Qtd)(1))
                    Else
                        lstr_SQL = lstr_SQL & " , vlRetencao = vlRetencao - " & funSQLAjustaNumericoDecimal(c_var_ItensSelecionados(lint_Qtd)(1))
                    End If
                End If

                lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & c_var_ItensSelecionados(lint_Qtd)(3)
                lstr_SQL = lstr_SQL & "   AND nrLancamento = " & c_var_ItensSelecionados(lint_Qtd)(0)

                If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_RS) <> 0 Then
                    Exit Function
                End If

            End If

            ' Brings the item row's aliquot detail in line with the origin amount in (1).
            If Not AtualizarAliquotasDetalhamentoRet(c_var_ItensSelecionados(lint_Qtd)(3), c_var_ItensSelecionados(lint_Qtd)(0), c_var_ItensSelecionados(lint_Qtd)(1)) Then
                Exit Function
            End If

            ' Removes the idTipoLancamento 3 source rows that tied this item row to the extra
            ' document's year and number.
            lstr_SQL = "DELETE FROM retencaofontedocextra"
            lstr_SQL = lstr_SQL & " WHERE idTipoLancamento = 3"
            lstr_SQL = lstr_SQL & "   AND cdUnidadeGestora = " & c_var_ItensSelecionados(lint_Qtd)(3)
            lstr_SQL = lstr_SQL & "   AND nrSequenciaControleRetencao = " & c_var_ItensSelecionados(lint_Qtd)(0)
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & c_int_dtAnoEmissaoDoctoExtra
            lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrDocumentoExtra)

            If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_RS) <> 0 Then
                Exit Function
            End If
        Next
        ExcluiVinculoBaixa = True
    End Function

    ''' <summary>
    ''' Copies one stored row into the fields so it can serve as a template for InsereRetencao.
    ''' c_lng_nrLancamento and c_int_cdUnidadeGestora are left as they were. The due date,
    ''' idImplantacaoMovto and nrLancamentoAnterior are reset first. If the query fails, the fields
    ''' are left unchanged.
    ''' </summary>
    Public Sub subClonaRetencao(ByVal parCdUnidadeGestora As Short, ByVal parNrLancamento As Integer)
        Dim lrec_RS As VBLibrary.DAORecordset

        If supCreateRecordset("SELECT * FROM ControleRetencao" & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora & " AND nrLancamento = " & parNrLancamento, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) <> 0 Then
            Exit Sub
        End If

        With Me
            c_lng_cdContaContabil = lrec_RS("cdContaContabil").Value
            c_lng_cdFornecedor = lrec_RS("cdFornecedor").Value
            c_lng_cdFonteRecurso = lrec_RS("cdFonteRecurso").Value
            c_lng_cdAplicacao = lrec_RS("cdAplicacao").Value
            c_int_idTipo = lrec_RS("idTipo").Value
            c_int_idEmpenho = lrec_RS("idEmpenho").Value
            c_int_dtAnoEmissao = lrec_RS("dtAnoEmissao").Value
            c_str_nrEmpenho = lrec_RS("nrEmpenho").Value
            c_int_nrSequenciaSubempenho = lrec_RS("nrSequenciaSubEmpenho").Value
            c_int_dtAnoEmissaoDoctoExtra = lrec_RS("dtAnoEmissaoDoctoExtra").Value
            c_int_cdUnidadeGestoraDoctoExtra = lrec_RS("cdUnidadeGestoraDoctoExtra").Value
            c_str_nrDocumentoExtra = lrec_RS("nrDocumentoExtra").Value
            c_cur_vlRetencao = lrec_RS("vlRetencao").Value
            ' The movement date now comes from the cloned row. ExcluiVinculoBaixa and
            ' VinculaOrigemBaixa restore their own date afterwards for this reason.
            c_date_dtMovimento = CDate(lrec_RS("dtMovimento").Value)
            c_lng_idPlanoConta = fugBuscaVigenciaPlanoConta(c_date_dtMovimento)
            c_lng_nrSequencia = lrec_RS("nrSequencia").Value
            c_lng_nrLancamentoContabilBaixa = lrec_RS("nrLancamentoContabilBaixa").Value
            c_lng_nrLancamentoContabilOrigem = lrec_RS("nrLancamentoContabilOrigem").Value
            c_lng_cdRetencao = lrec_RS("cdRetencao").Value
            c_date_dtPrevisaoVencimento = #1/1/1900#
            c_int_idImplantacaoMovto = 0
            c_lng_nrLancamentoAnterior = 0


            ' A NULL due date keeps the sentinel, which InsereRetencao turns back into NULL.
            If Not IsNull(lrec_RS("dtPrevisaoVencimento").Value) Then
                c_date_dtPrevisaoVencimento = CDate(lrec_RS("dtPrevisaoVencimento").Value)
            End If

        End With


        Call lrec_RS.Close()
    End Sub

    ''' <summary>
    ''' Returns the idTipo that supValorSQL yields for the rows of the current extra document, or 0
    ''' when there is none.
    ''' </summary>
    Public Function funRetornaidTipoControleRetencao() As Short
        Dim lstr_SQL As String

        lstr_SQL = ""
        lstr_SQL = lstr_SQL & "SELECT idTipo"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE dtAnoEmissaoDoctoExtra = " & CStr(c_int_dtAnoEmissaoDoctoExtra)
        lstr_SQL = lstr_SQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(c_str_nrDocumentoExtra)
        lstr_SQL = lstr_SQL & "   AND cdUnidadeGestoraDoctoExtra = " & c_int_cdUnidadeGestoraDoctoExtra
        funRetornaidTipoControleRetencao = supValorSQL(lstr_SQL, 512, glbDatabaseMvtoODBC, "idTipo", 0)
    End Function

    ''' <summary>
    ''' Counts all rows attached to the current extra document. Returns 0 on a NULL count or a
    ''' failed query.
    ''' </summary>
    Public Function RetornaQtdeRetencoes() As Short
        Dim lrec_SnapShot As VBLibrary.DAORecordset
        Dim lstr_SQL As String
        RetornaQtdeRetencoes = 0
        lstr_SQL = ""
        lstr_SQL = lstr_SQL & "SELECT COUNT(1) TOTAL"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE dtAnoEmissaoDoctoExtra = " & CStr(c_int_dtAnoEmissaoDoctoExtra)
        lstr_SQL = lstr_SQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(c_str_nrDocumentoExtra)
        lstr_SQL = lstr_SQL & "   AND cdUnidadeGestoraDoctoExtra = " & CStr(c_int_cdUnidadeGestoraDoctoExtra)

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_SnapShot) = 0 Then
            RetornaQtdeRetencoes = If(IsNull(lrec_SnapShot("Total").Value), 0, lrec_SnapShot("Total").Value)
            Call lrec_SnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Sums vlRetencao over the current extra document's rows. A NULL sum or a failed query gives
    ''' 0.
    ''' </summary>
    Public Function RetornaValorRetencoesExtra() As Decimal
        Dim lobj_Dados As VBLibrary.DAORecordset
        Dim lstr_SQL As String

        RetornaValorRetencoesExtra = 0

        lstr_SQL = ""
        lstr_SQL = lstr_SQL & "SELECT SUM(vlRetencao) TOTAL"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE dtAnoEmissaoDoctoExtra = " & CStr(c_int_dtAnoEmissaoDoctoExtra)
        lstr_SQL = lstr_SQL & "   AND nrDocumentoExtra = " & funSQLAjustaString(c_str_nrDocumentoExtra)
        lstr_SQL = lstr_SQL & "   AND cdUnidadeGestoraDoctoExtra = " & CStr(c_int_cdUnidadeGestoraDoctoExtra)


        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lobj_Dados) = 0 Then
            RetornaValorRetencoesExtra = CDec(If(IsNull(lobj_Dados("Total").Value), 0, lobj_Dados("Total").Value))
            Call lobj_Dados.Close()
        End If
    End Function

    ''' <summary>
    ''' Sums the commitment's retentions. parTipo 1 limits the sum to unlinked rows and parTipo 2 to
    ''' linked rows; any other value counts both. nrSequencia narrows the sum when it is above zero.
    ''' </summary>
    Public Function RetornaValorRetencoesEmpenho(ByVal parTipo As Short) As Decimal
        Dim lobj_Dados As VBLibrary.DAORecordset
        Dim lstr_SQL As String

        RetornaValorRetencoesEmpenho = 0

        lstr_SQL = "SELECT SUM(vlRetencao) TOTAL"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
        lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrSequenciaSubEmpenho = " & CStr(c_int_nrSequenciaSubempenho)
        lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)

        If parTipo = 1 Then
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra = 0"
        ElseIf parTipo = 2 Then
            lstr_SQL = lstr_SQL & "   AND dtAnoEmissaoDoctoExtra > 0"
        End If

        If c_lng_nrSequencia > 0 Then
            lstr_SQL = lstr_SQL & "   AND (nrSequencia = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "       )"
        End If

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lobj_Dados) = 0 Then
            RetornaValorRetencoesEmpenho = CDec(If(IsNull(lobj_Dados("Total").Value), 0, lobj_Dados("Total").Value))
            Call lobj_Dados.Close()
        End If
    End Function

    ''' <summary>
    ''' Counts the commitment's rows for which no linked row exists in the same account, optionally
    ''' narrowed by nrSequencia. Returns 0 when the count is NULL or the query fails.
    ''' </summary>
    Public Function RetornaQtdeRetencoesEmpenho() As Short
        Dim lrec_SnapShot As VBLibrary.DAORecordset
        Dim lstr_SQL As String
        RetornaQtdeRetencoesEmpenho = 0
        lstr_SQL = "SELECT COUNT(1) TOTAL"
        lstr_SQL = lstr_SQL & "  FROM ControleRetencao A"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND dtAnoEmissao = " & CStr(c_int_dtAnoEmissao)
        lstr_SQL = lstr_SQL & "   AND nrEmpenho = " & funSQLAjustaString(c_str_nrEmpenho)
        lstr_SQL = lstr_SQL & "   AND nrSequenciaSubEmpenho = " & CStr(c_int_nrSequenciaSubempenho)
        lstr_SQL = lstr_SQL & "   AND idEmpenho = " & CStr(c_int_idEmpenho)

        If c_lng_nrSequencia > 0 Then
            lstr_SQL = lstr_SQL & "   AND (nrSequencia = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "       )"
        End If

        lstr_SQL = lstr_SQL & " AND NOT EXISTS (SELECT cdUnidadeGestora FROM ControleRetencao B"
        lstr_SQL = lstr_SQL & " WHERE A.cdUnidadeGestora = B.cdUnidadeGestora"
        lstr_SQL = lstr_SQL & "   AND A.dtAnoEmissao = B.dtAnoEmissao"
        lstr_SQL = lstr_SQL & "   AND A.nrEmpenho = B.nrEmpenho"
        lstr_SQL = lstr_SQL & "   AND A.nrSequenciaSubEmpenho = B.nrSequenciaSubEmpenho"
        lstr_SQL = lstr_SQL & "   AND A.idEmpenho = B.idEmpenho"

        If c_lng_nrSequencia > 0 Then
            lstr_SQL = lstr_SQL & "   AND (nrSequencia = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilOrigem = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "    OR  nrLancamentoContabilBaixa = " & CStr(c_lng_nrSequencia)
            lstr_SQL = lstr_SQL & "       )"
        End If

        lstr_SQL = lstr_SQL & "   AND A.cdContaContabil = B.cdContaContabil"
        lstr_SQL = lstr_SQL & "   AND B.dtAnoEmissaoDoctoExtra > 0)"

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_SnapShot) = 0 Then
            RetornaQtdeRetencoesEmpenho = If(IsNull(lrec_SnapShot("Total").Value), 0, lrec_SnapShot("Total").Value)
            Call lrec_SnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Links row c_lng_nrLancamento to the extra document held in the fields, for the amount in
    ''' c_cur_vlRetencao. When that amount is less than the stored value, the remainder is split off
    ''' first into a new unlinked row with its own aliquot detail.
    ''' </summary>
    Public Function VinculaOrigemBaixa() As Boolean
        Dim lrec_RS As VBLibrary.DAORecordset
        Dim lstr_SQL As String

        VinculaOrigemBaixa = False

        lstr_SQL = "SELECT vlRetencao, idTipo"

        ' Snapshot of the inputs, because subClonaRetencao and InsereRetencao overwrite these
        ' fields during a split.
        Dim lint_NrLancamento As Integer = c_lng_nrLancamento
        Dim lint_dtAnoEmissaoDoctoExtra As Short = c_int_dtAnoEmissaoDoctoExtra
        Dim lint_cdUnidadeGestoraDoctoExtra As Short = c_int_cdUnidadeGestoraDoctoExtra
        Dim lst_dtMovimento As Date = c_date_dtMovimento
        Dim lint_nrDocumentoExtra As String = c_str_nrDocumentoExtra
        Dim lint_vlRetencao As Decimal = c_cur_vlRetencao
        Dim lint_nrSequencia As Integer = c_lng_nrSequencia

        lstr_SQL = lstr_SQL & "  FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND nrLancamento = " & CStr(lint_NrLancamento)

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) <> 0 Then
            Exit Function
        End If

        ' The stored type decides which accounting column receives nrSequencia later. A "baixa sem
        ' origem" row gains its origin entry; any other row gains its settlement entry.
        Dim lint_IdTipo As Short = lrec_RS("idTipo").Value

        Dim lint_ValorRetencaoControleRetencao As Decimal = If(IsNull(lrec_RS("vlRetencao").Value), 0, lrec_RS("vlRetencao").Value)

        ' Split case: a stored 500 with a requested 200 leaves the original row at 200 linked and
        ' creates a new row of 300.
        If Round6(c_cur_vlRetencao, 2) < Round6(lrec_RS("vlRetencao").Value, 2) Then

            'clona a retencao
            subClonaRetencao(c_int_cdUnidadeGestora, lint_NrLancamento)

            'cria novo lancamento de retencao com o valor menor
            c_int_dtAnoEmissaoDoctoExtra = 0
            ' The remainder row must not carry the extra document. InsereRetencao stores the blank
            ' number as "000000" with year and UG 0, marking the row as unlinked.
            c_str_nrDocumentoExtra = ""
            c_int_cdUnidadeGestoraDoctoExtra = 0
            ' Remainder = stored value minus requested amount, e.g. 500 - 200 = 300.
            c_cur_vlRetencao = lrec_RS("vlRetencao").Value - lint_vlRetencao
            c_date_dtMovimento = lst_dtMovimento
            c_lng_idPlanoConta = fugBuscaVigenciaPlanoConta(c_date_dtMovimento)

            ' Closed before InsereRetencao runs its own queries, since the stored value has
            ' already been read.
            Call lrec_RS.Close()
            'insere no control de retenção 
            If Not Me.InsereRetencao Then
                Exit Function
            End If

            ' Rescales the original row's detail to the linked amount and copies those proportions
            ' onto the remainder row numbered by InsereRetencao.
            If Not ClonarAliquotasDetalhamentoRet(c_int_cdUnidadeGestora, lint_NrLancamento, lint_vlRetencao, c_lng_nrLancamento, c_cur_vlRetencao) Then
                Exit Function
            End If

        Else

            Call lrec_RS.Close()

        End If

        'atualiza o registro do controle de retencao com o lançamento do documento extra 
        lstr_SQL = "UPDATE ControleRetencao"
        ' Writes the linked amount and the extra document from the snapshot, not from fields that
        ' a split may have overwritten.
        lstr_SQL = lstr_SQL & " SET vlRetencao = " & funSQLAjustaNumericoDecimal(lint_vlRetencao)
        lstr_SQL = lstr_SQL & "   , dtAnoEmissaoDoctoExtra = " & CStr(lint_dtAnoEmissaoDoctoExtra)
        lstr_SQL = lstr_SQL & "   , nrDocumentoExtra = " & funSQLAjustaString(lint_nrDocumentoExtra)
        lstr_SQL = lstr_SQL & "   , idTipo = " & enumIdTipoRetencao.enuidTipo_Vinculado
        lstr_SQL = lstr_SQL & "   , cdUnidadeGestoraDoctoExtra = " & CStr(lint_cdUnidadeGestoraDoctoExtra)

        ' Without an accounting entry number, neither accounting column is touched.
        If lint_nrSequencia <> 0 Then
            If lint_IdTipo = enumIdTipoRetencao.enuidTipo_BaixaSemOrigem Then
                lstr_SQL = lstr_SQL & " , nrLancamentoContabilOrigem = " & lint_nrSequencia
            Else
                lstr_SQL = lstr_SQL & " , nrLancamentoContabilBaixa = " & lint_nrSequencia
            End If
        End If

        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND nrLancamento = " & CStr(lint_NrLancamento)

        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma, lrec_RS) <> 0 Then
            Exit Function
        End If

        ' Keeps the original row's detail proportional to the amount now linked.
        If Not AtualizarAliquotasDetalhamentoRet(c_int_cdUnidadeGestora, lint_NrLancamento, lint_vlRetencao) Then
            Exit Function
        End If

        VinculaOrigemBaixa = True


    End Function

    ''' <summary>
    ''' Sets each selected row, by nrLancamento in item (0), to the value in item (1), appends the
    ''' history note when one is set, and rescales its detail. A second pass then deletes rows whose
    ''' value ended at zero. All rows are looked up under c_int_cdUnidadeGestora.
    ''' </summary>
    Public Function AtualizaValorRetencao() As Boolean

        Dim lrec_RS As VBLibrary.DAORecordset
        AtualizaValorRetencao = False
        Dim lint_Qtd As Short
        Dim ldtMovimento As Date = c_date_dtMovimento
        For lint_Qtd = 1 To UBound6(c_var_ItensSelecionados, 1)
            'atualiza o registro de retencao
            c_lng_nrLancamento = c_var_ItensSelecionados(lint_Qtd)(0)

            ' Runs before AtualizaHistorico, which then finds the row by c_lng_nrLancamento
            ' because that field is nonzero here.
            If supCreateRecordset("UPDATE ControleRetencao" & " SET vlRetencao = " & funSQLAjustaNumericoDecimal(c_var_ItensSelecionados(lint_Qtd)(1)) & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora) & "   AND nrLancamento = " & c_lng_nrLancamento, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma) <> 0 Then
                Exit Function
            End If

            If c_str_dsHistorico <> "" Then
                ' A failed history update does not stop the method; its result is ignored.
                Call AtualizaHistorico()
            End If

            'atualiza aliquotas detalhamento retenção 
            If Not AtualizarAliquotasDetalhamentoRet(c_int_cdUnidadeGestora, c_lng_nrLancamento, c_var_ItensSelecionados(lint_Qtd)(1)) Then
                Exit Function
            End If

        Next

        For lint_Qtd = 1 To UBound6(c_var_ItensSelecionados, 1)
            'se o valor da retenção estiver zerado, exclui o lancamento
            c_lng_nrLancamento = c_var_ItensSelecionados(lint_Qtd)(0)

            ' Separate pass, so deletions happen only after every value update has succeeded.
            ' ExcluirLancamentoRetencao deletes by the c_lng_nrLancamento set just above.
            If supCreateRecordset("SELECT vlRetencao FROM ControleRetencao" & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora) & "   AND nrLancamento = " & c_lng_nrLancamento & "   AND vlRetencao = 0", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma, lrec_RS) = 0 Then
                If Not lrec_RS.EOF Then
                    ' A refused or failed delete closes the recordset and returns False. Rows
                    ' deleted in earlier iterations stay deleted.
                    If Not ExcluirLancamentoRetencao() Then
                        Call lrec_RS.Close()
                        Exit Function
                    End If
                End If

                Call lrec_RS.Close()
            Else
                Exit Function
            End If

        Next
        AtualizaValorRetencao = True

    End Function

    ''' <summary>
    ''' Deletes the row keyed by c_int_cdUnidadeGestora and c_lng_nrLancamento, then its aliquot
    ''' detail. When detail is in use and rows exist for it, deletion is refused with a warning
    ''' unless c_int_idTipo is "baixa sem origem".
    ''' </summary>
    Public Function ExcluirLancamentoRetencao() As Boolean

        Dim lstr_SQL As String
        Dim lctn_Dados As New SULibrary.clsContainer

        ExcluirLancamentoRetencao = False

        If UsaDetalhamentoAliquota Then
            lstr_SQL = "SELECT TOP 1 nrSequenciaControleRetencao FROM DetalhamentoRetencao "
            lstr_SQL = lstr_SQL & "WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
            lstr_SQL = lstr_SQL & "  AND nrSequenciaControleRetencao = " & CStr(c_lng_nrLancamento)

            Call lctn_Dados.LoadFromSQL(lstr_SQL, glbDatabaseMvtoODBC, 0, False)

            ' VB "And" evaluates both sides. The type test only decides whether existing detail
            ' blocks the delete.
            If Not lctn_Dados.EOF And c_int_idTipo <> enumIdTipoRetencao.enuidTipo_BaixaSemOrigem Then
                supSMsgBox("Existem Detalhamentos de Contribuição Previdenciária para a retenção.", vbExclamation)
                ExcluirLancamentoRetencao = False
                lctn_Dados = Nothing
                Exit Function
            End If

            lctn_Dados = Nothing
        End If

        lstr_SQL = "DELETE FROM ControleRetencao"
        lstr_SQL = lstr_SQL & " WHERE cdUnidadeGestora = " & CStr(c_int_cdUnidadeGestora)
        lstr_SQL = lstr_SQL & "   AND nrLancamento = " & CStr(c_lng_nrLancamento)

        ' True needs both the row delete and the detail delete to succeed. A failed detail delete
        ' leaves the main row already removed.
        If supCreateRecordset(lstr_SQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Escrita, glbPlataforma) = 0 Then
            If ExcluirAliquotasDetalhamentoRet(c_int_cdUnidadeGestora, c_lng_nrLancamento) Then
                ExcluirLancamentoRetencao = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Sizes the item list so that the first element appended by RedimPreserve6 lands at index 1,
    ''' matching every loop that starts at 1.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Redim6(c_var_ItensSelecionados, New Integer(1) {})
    End Sub

    ''' <summary>
    ''' Checks each selected row, item (0) with the value in item (2), through fugRegistroAlterado
    ''' and stops at the first change. On a change it rolls back an open transaction, warns the user
    ''' and returns False.
    ''' </summary>
    Public Function VerificaRetencoesAlteradas() As Boolean
        Dim lint_cont As Short
        Dim lbln_modificado As Boolean = False

        VerificaRetencoesAlteradas = False

        For lint_cont = 1 To UBound6(c_var_ItensSelecionados, 1)

            If fugRegistroAlterado(c_int_cdUnidadeGestora, c_var_ItensSelecionados(lint_cont)(0), c_var_ItensSelecionados(lint_cont)(2), 1) Then
                lbln_modificado = True
                Exit For
            End If

        Next

        If lbln_modificado Then
            If glbInTransacao Then
                Call sugRollback()
            End If

            supSMsgBox("Existem lançamentos selecionados que pertencem ao Controle de Retenções e que foram modificados por outro usuário. O processo será cancelado!", vbExclamation)
        Else
            VerificaRetencoesAlteradas = True
        End If
    End Function

    ''' <summary>
    ''' Returns the active rule's retention code for the UG and account, or 0 when the account is 0,
    ''' no rule matches or the query fails. It overwrites the shared glbSQL and reads the shared
    ''' glbSnapShot.
    ''' </summary>
    Private Function funRetornacdRetencao(ByVal parCdUnidadeGestora As Short, ByVal parCdConta As Integer) As Short
        funRetornacdRetencao = 0

        If parCdConta = 0 Then Exit Function

        glbSQL = "SELECT cdRetencao "
        glbSQL = glbSQL & "  FROM DATAVIEW_PPARETENCAO"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & CStr(parCdUnidadeGestora) & "," & CStr(glbExercicio) & ") "
        glbSQL = glbSQL & "   AND cdContaContabil = " & CStr(parCdConta)
        glbSQL = glbSQL & "   AND idSituacao = 0"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma) <> 0 Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funRetornacdRetencao = glbSnapShot("cdRetencao").Value
        End If
        Call glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns the rule's idTipo for a retention code, or 0 when the code is 0 or no rule is found.
    ''' Unlike funRetornacdRetencao, no idSituacao filter is applied. It also overwrites glbSQL.
    ''' </summary>
    Public Function funRetornaTipoRetencao(ByVal parCdUnidadeGestora As Short, ByVal parcdRetencao As Integer) As Short
        funRetornaTipoRetencao = 0

        If parcdRetencao = 0 Then Exit Function

        glbSQL = "SELECT idTipo "
        glbSQL = glbSQL & "  FROM DATAVIEW_PPARETENCAO"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & CStr(parCdUnidadeGestora) & "," & CStr(glbExercicio) & ") "
        glbSQL = glbSQL & "   AND cdRetencao = " & CStr(parcdRetencao)

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma) <> 0 Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funRetornaTipoRetencao = glbSnapShot("idTipo").Value
        End If
        Call glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Rescales a row's detail to parvlRetencaoAtual and, when parNrLancamentoNovo is above zero,
    ''' inserts the same proportions for the new row at parVlRetencaoNovo. With details 90 and 210
    ''' of 300, a current value of 120 gives 36 and 84, and a new value of 180 gives 54 and 126.
    ''' </summary>
    Public Function ClonarAliquotasDetalhamentoRet(ByVal parCdUnidadeGestora As Short, ByVal parnrLancamentoAtual As Integer, ByVal parvlRetencaoAtual As Decimal, ByVal parNrLancamentoNovo As Integer, ByVal parVlRetencaoNovo As Decimal)
        Dim lsct_DadosParaInsert As New clsContainerDB
        Dim lctn_Dados As New SULibrary.clsContainer

        If Not UsaDetalhamentoAliquota Then
            lsct_DadosParaInsert = Nothing
            lctn_Dados = Nothing
            ClonarAliquotasDetalhamentoRet = True
            Exit Function
        End If

        ClonarAliquotasDetalhamentoRet = False

        lsct_DadosParaInsert.Servico = enumContainerDBServico.enuSelect
        lsct_DadosParaInsert.Inicializar("DetalhamentoRetencao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuMovimento, CType(512, SULibrary.TipoParametro))
        lsct_DadosParaInsert.Selecionar("cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & " AND nrSequenciaControleRetencao = " & CStr(parnrLancamentoAtual), "")

        If Not lsct_DadosParaInsert.Data.EOF Then

            ' Copy taken before any field is rescaled. The new row's percentages are therefore
            ' computed from the original amounts, not from the values just updated.
            lctn_Dados.LoadFromContainer(lsct_DadosParaInsert.Data, "", False)

            Dim ldblPercentual As Decimal
            Dim lbl_vlTotalAliquotas As Decimal
            lbl_vlTotalAliquotas = 0

            Call lsct_DadosParaInsert.Data.MoveFirst()

            While Not lsct_DadosParaInsert.Data.EOF

                ' The row at position Count gets whatever is left, so rounding never makes the
                ' details differ from the total. For example, 100 split as one third each gives
                ' 33.33, 33.33 and 33.34.
                If lsct_DadosParaInsert.Data.Index = lsct_DadosParaInsert.Data.Count Then
                    lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency = parvlRetencaoAtual - lbl_vlTotalAliquotas
                Else
                    ' Share of the old total that this detail held, in percent, for example 90 *
                    ' 100 / 300 = 30.
                    ldblPercentual = (lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency * 100) / lsct_DadosParaInsert.Data.FieldByName("vlRetencao").AsCurrency

                    lsct_DadosParaInsert.Data.FieldByName("vlRetencao").AsCurrency = parvlRetencaoAtual
                    lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency = Round6(parvlRetencaoAtual * (ldblPercentual / 100), 2)

                    lbl_vlTotalAliquotas = lbl_vlTotalAliquotas + lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency
                End If

                lsct_DadosParaInsert.Data.MoveNext()
            End While

            ' Rows are written back matched on UG, detail sequence and retention entry.
            lsct_DadosParaInsert.Servico = enumContainerDBServico.enuUpdate
            lsct_DadosParaInsert.CamposChave = "cdUnidadeGestora,nrSequencia,nrSequenciaControleRetencao"
            If Not lsct_DadosParaInsert.Executar Then
                Exit Function
            End If

            If parNrLancamentoNovo > 0 Then
                'parNrLancamentoNovo e parVlRetencaoNovo são utilizados para criar novo lançamento com o padrão das alíquotas do lançamento desejado.

                lbl_vlTotalAliquotas = 0

                ' Replaces the container's rows with the untouched copy, then points each one at
                ' the new retention entry before inserting.
                lsct_DadosParaInsert.Data.DeleteAll()
                lsct_DadosParaInsert.Data.LoadFromContainer(lctn_Dados, "", False)

                While Not lsct_DadosParaInsert.Data.EOF

                    lsct_DadosParaInsert.Data.FieldByName("nrSequenciaControleRetencao").AsInteger = parNrLancamentoNovo

                    If lsct_DadosParaInsert.Data.Index = lsct_DadosParaInsert.Data.Count Then
                        lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency = parVlRetencaoNovo - lbl_vlTotalAliquotas
                    Else
                        ldblPercentual = (lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency * 100) / lsct_DadosParaInsert.Data.FieldByName("vlRetencao").AsCurrency

                        lsct_DadosParaInsert.Data.FieldByName("vlRetencao").AsCurrency = parVlRetencaoNovo
                        lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency = Round6(parVlRetencaoNovo * (ldblPercentual / 100), 2)
                        lbl_vlTotalAliquotas = lbl_vlTotalAliquotas + lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency
                    End If


                    lsct_DadosParaInsert.Data.MoveNext()
                End While

                lsct_DadosParaInsert.Servico = enumContainerDBServico.enuInsert

                If Not lsct_DadosParaInsert.Executar Then
                    Exit Function
                End If
            End If
        End If

        lsct_DadosParaInsert = Nothing
        lctn_Dados = Nothing

        ClonarAliquotasDetalhamentoRet = True
    End Function

    ''' <summary>
    ''' Same proportional rescale as ClonarAliquotasDetalhamentoRet, without creating copies. It
    ''' returns True when detail is not in use or the row has no detail rows.
    ''' </summary>
    Public Function AtualizarAliquotasDetalhamentoRet(ByVal parCdUnidadeGestora As Short, ByVal parNrLancamento As Integer, ByVal parvlRetencaoAtual As Decimal)
        Dim lsct_DadosParaInsert As New clsContainerDB

        If Not UsaDetalhamentoAliquota Then
            lsct_DadosParaInsert = Nothing
            AtualizarAliquotasDetalhamentoRet = True
            Exit Function
        End If


        AtualizarAliquotasDetalhamentoRet = False



        lsct_DadosParaInsert.Servico = enumContainerDBServico.enuSelect
        lsct_DadosParaInsert.Inicializar("DetalhamentoRetencao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuMovimento, CType(512, SULibrary.TipoParametro))
        lsct_DadosParaInsert.Selecionar("cdUnidadeGestora = " & CStr(parCdUnidadeGestora) & " AND nrSequenciaControleRetencao = " & CStr(parNrLancamento), "")

        Dim ldblPercentual As Decimal
        Dim lbl_vlTotalAliquotas As Decimal
        lbl_vlTotalAliquotas = 0


        If Not lsct_DadosParaInsert.Data.EOF Then

            Call lsct_DadosParaInsert.Data.MoveFirst()

            While Not lsct_DadosParaInsert.Data.EOF

                If lsct_DadosParaInsert.Data.Index = lsct_DadosParaInsert.Data.Count Then
                    lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency = parvlRetencaoAtual - lbl_vlTotalAliquotas
                Else
                    ldblPercentual = (lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency * 100) / lsct_DadosParaInsert.Data.FieldByName("vlRetencao").AsCurrency

                    lsct_DadosParaInsert.Data.FieldByName("vlRetencao").AsCurrency = parvlRetencaoAtual
                    lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency = Round6(parvlRetencaoAtual * (ldblPercentual / 100), 2)
                    lbl_vlTotalAliquotas = lbl_vlTotalAliquotas + lsct_DadosParaInsert.Data.FieldByName("vlMovimento").AsCurrency
                End If

                lsct_DadosParaInsert.Data.MoveNext()
            End While

            lsct_DadosParaInsert.Servico = enumContainerDBServico.enuUpdate
            lsct_DadosParaInsert.CamposChave = "cdUnidadeGestora,nrSequencia,nrSequenciaControleRetencao"
            If Not lsct_DadosParaInsert.Executar Then Exit Function
        End If

        lsct_DadosParaInsert = Nothing

        AtualizarAliquotasDetalhamentoRet = True
    End Function

    ''' <summary>
    ''' Deletes every detail row for the UG and retention entry through a delete keyed on those two
    ''' fields. It returns True at once when detail is not in use.
    ''' </summary>
    Public Function ExcluirAliquotasDetalhamentoRet(ByVal parCdUnidadeGestora As Short, ByVal parNrLancamento As Integer)
        Dim lsct_DadosParaDelete As New clsContainerDB

        If Not UsaDetalhamentoAliquota Then
            lsct_DadosParaDelete = Nothing
            ExcluirAliquotasDetalhamentoRet = True
            Exit Function
        End If

        ExcluirAliquotasDetalhamentoRet = False

        lsct_DadosParaDelete.Servico = enumContainerDBServico.enuDelete
        lsct_DadosParaDelete.Inicializar("DetalhamentoRetencao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuMovimento, CType(512, SULibrary.TipoParametro))
        lsct_DadosParaDelete.CamposChave = "cdUnidadeGestora,nrSequenciaControleRetencao"
        lsct_DadosParaDelete.Data.FieldByName("cdUnidadeGestora").AsInteger = parCdUnidadeGestora
        lsct_DadosParaDelete.Data.FieldByName("nrSequenciaControleRetencao").AsInteger = parNrLancamento

        If lsct_DadosParaDelete.Executar Then
            lsct_DadosParaDelete = Nothing
            ExcluirAliquotasDetalhamentoRet = True
        End If
    End Function


    ''' <summary>
    ''' True only for retention types 1 and 2.
    ''' </summary>
    Public Function TipoRetencaoUsaDetalhamento(ByVal parIdtipoRetencao As Short, ByVal parcdTipoRegimePrevidenciario As Short) As Boolean

        TipoRetencaoUsaDetalhamento = parIdtipoRetencao = 1 Or parIdtipoRetencao = 2
    End Function

    ''' <summary>
    ''' Reads the pension plan type from the view that includes every situation, limited to
    ''' retention types 1 and 2. It returns 0 when the code is 0, nothing matches or the query
    ''' fails, and it overwrites glbSQL.
    ''' </summary>
    Public Function funRetornaTipoRegimePrevidenciario(ByVal parCdUnidadeGestora As Short, ByVal parcdRetencao As Integer) As Short
        funRetornaTipoRegimePrevidenciario = 0

        If parcdRetencao = 0 Then Exit Function

        glbSQL = "SELECT idTipoPlanoPrevidenciario "
        glbSQL = glbSQL & "  FROM DATAVIEW_PPARETENCAO_TODA_SITUACAO"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(" & CStr(parCdUnidadeGestora) & "," & CStr(glbExercicio) & ") "
        glbSQL = glbSQL & "   AND cdRetencao = " & CStr(parcdRetencao)
        glbSQL = glbSQL & "   AND idTipo in (" & 1 & "," & 2 & ")"

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Leitura_Escrita, glbPlataforma) <> 0 Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funRetornaTipoRegimePrevidenciario = glbSnapShot("idTipoPlanoPrevidenciario").Value
        End If
        Call glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' True when an unlinked "baixa sem origem" row exists for the extra document's UG, year and
    ''' number.
    ''' </summary>
    Public Function funExisteBaixaSemOrigem(ByVal parCdUnidadeGestora As Integer, ByVal pardtAnoEmissao As Integer, ByVal parnrEmpenho As String) As Boolean
        Return supExisteSQL("SELECT TOP 1 1 FROM ControleRetencao" & " WHERE cdUnidadeGestoraDoctoExtra = " & parCdUnidadeGestora & "   AND dtAnoEmissaoDoctoExtra = " & pardtAnoEmissao & "   AND nrDocumentoExtra = " & funSQLAjustaString(parnrEmpenho) & "   AND idTipo = " & enumIdTipoRetencao.enuidTipo_BaixaSemOrigem, 0, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' True when any ControleRetencao row of any type references the extra document.
    ''' </summary>
    Public Function funExisteControleRetencao(ByVal parCdUnidadeGestora As Integer, ByVal pardtAnoEmissao As Integer, ByVal parnrEmpenho As String) As Boolean
        Dim lstr_SQL As String

        lstr_SQL = " SELECT TOP 1 1 FROM ControleRetencao "
        lstr_SQL &= String.Format(" WHERE cdUnidadeGestoraDoctoExtra = {0} ", parCdUnidadeGestora)
        lstr_SQL &= String.Format("   AND dtAnoEmissaoDoctoExtra = {0} ", pardtAnoEmissao)
        lstr_SQL &= String.Format("   AND nrDocumentoExtra = {0} ", funSQLAjustaString_SQLSemConversao(parnrEmpenho))

        Return supExisteSQL(lstr_SQL, 512, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Blocks payment of an extra document (warning and True) when one of the UF and exercise rules
    ''' matches the account level and the document has either a "baixa sem origem" row or no control
    ''' row at all. With UF "SP", exercise 2020, a level starting "2188101" and a single linked row,
    ''' the result is False.
    ''' </summary>
    Public Function funNivelContabilBloqueadoParaBaixaSemOrigem(ByVal parCdUnidadeGestora As Integer, ByVal pardtAnoEmissao As Integer, ByVal parnrEmpenho As String, ByVal parNivelConta As String, Optional ByVal parCdContaCOrrenteTCE As Integer = 0) As Boolean

        If FunBloqueioSP2019(parNivelConta) OrElse FunBloqueioSP2022(parNivelConta) OrElse FunBloqueioRO2021(parNivelConta) Then

            If funExisteBaixaSemOrigem(parCdUnidadeGestora, pardtAnoEmissao, parnrEmpenho) OrElse
                Not funExisteControleRetencao(parCdUnidadeGestora, pardtAnoEmissao, parnrEmpenho) Then

                supSMsgBox("Para o pagamento deste documento extra são necessárias informações do Empenho Orçamentário." & vbNewLine & vbNewLine &
                              "Favor realizar o vínculo do documento extra através da funcionalidade Controle de Retenções disponível no GARMETIX CP (Consultas / Controles Específicos).",
                              vbExclamation)
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Matches UF "RO" from exercise 2021 on, for levels whose first four characters are "2188".
    ''' </summary>
    Private Function FunBloqueioRO2021(ByVal parNivelConta As String) As Boolean
        Return glbUFPrefeitura = "RO" AndAlso glbExercicio >= 2021 AndAlso Left(parNivelConta, 4) = "2188"
    End Function

    ''' <summary>
    ''' Matches UF "SP" in exercises 2019 through 2021, for two seven-character level prefixes.
    ''' </summary>
    Private Function FunBloqueioSP2019(ByVal parNivelConta As String) As Boolean
        Return glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2019 AndAlso glbExercicio <= 2021 AndAlso
                (Left(parNivelConta, 7) = "2188101" OrElse Left(parNivelConta, 7) = "2188201")
    End Function

    ''' <summary>
    ''' Matches UF "SP" from exercise 2022 on, for five seven-character level prefixes.
    ''' </summary>
    Private Function FunBloqueioSP2022(ByVal parNivelConta As String) As Boolean
        Return glbUFPrefeitura = "SP" AndAlso glbExercicio >= 2022 AndAlso
                (Left(parNivelConta, 7) = "2188101" OrElse Left(parNivelConta, 7) = "2188201" OrElse Left(parNivelConta, 7) = "2188301" OrElse Left(parNivelConta, 7) = "2188401" OrElse Left(parNivelConta, 7) = "2188501")
    End Function

End Class
