' Relates chart-of-accounts entries between years. A DE account valid on 31/12 of a year is linked
' to a PARA account valid on 01/01 of the next year in PPADeParaContaContabil.
' funGravaRelacionamentoContaContabil resolves both accounts and clears conflicting relations.
' Based on the analytic/synthetic types, it relates them directly, redirects to an analytic child,
' or copies the DE subtree under PARA. It then moves retentions, funded debts, resource sources
' and the product id to the new accounts. Problems are appended to the caller's typMsgErroAtualiza
' array through subAlimentaTabelaErro.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Module modRelacionamentoContaContabil
    ''' <summary>
    ''' Module-wide counter that stamps each appended error with a running sequence number; nothing
    ''' in this module resets it, so numbering continues across successive runs in the same session.
    ''' </summary>
    Public glfSequenciaErro As Integer
    ''' <summary>
    ''' Values compared against idTipoConta; the type branches in
    ''' funGravaRelacionamentoContaContabil and the analytic filter in funLocalizaPrimeiraAnalitica
    ''' rely on these two codes.
    ''' </summary>
    Private Const CONTA_ANALITICA As String = "A"
    Private Const CONTA_SINTETICA As String = "S"

    ''' <summary>
    ''' Resolves an account to its code and idTipoConta in the plan valid at parDtVigencia, writing
    ''' both through the ByRef outputs. When nothing matches it appends a type-2 entry labelled (DE)
    ''' when parTipo is 1 and (PARA) otherwise, and leaves the outputs as they came in, so callers
    ''' passing fresh variables see code 0 and an empty type.
    ''' </summary>
    Private Sub subRetornaInformacoesPlanoContas(parCdNivelContabil As String,
                                                 parCdConta As Integer,
                                                 parDtVigencia As Date,
                                                 parTipo As Short,
                                                 ByRef parcdContaContabil As Integer,
                                                 ByRef parTipoConta As String,
                                                 ByRef parTabMsgErro() As typMsgErroAtualiza)
        Dim objPlano As New clsContainer

        ' The filter is chosen from the incoming value of parcdContaContabil: a positive code
        ' selects PC.cdContaContabil, otherwise the level string is quoted by funSQLAjustaString
        ' and matched on cdNivelContabil. The callers in this module pass a freshly declared zero
        ' variable, so they look up by level.
        Call sugCarregaCamposPlano("PC.cdContaContabil,idTipoConta", parDtVigencia, If(parcdContaContabil > 0, "PC.cdContaContabil = " & parcdContaContabil, "cdNivelContabil = " & funSQLAjustaString(parCdNivelContabil)), objPlano, False, False, False)

        If objPlano.EOF Then
            Call subAlimentaTabelaErro("Conta Contábil " & If(parTipo = 1, "(DE)", "(PARA)") & " " & parCdNivelContabil & " não foi encontrada.", enuFuncionalidade.enuFunDeParaCC, parTabMsgErro, 2)
        Else
            parcdContaContabil = objPlano.FieldByName("cdContaContabil").AsInteger
            parTipoConta = objPlano.FieldByName("idTipoConta").AsString
        End If

        objPlano = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds a level code to fit the current plan mask: mask characters are stripped, zeros are
    ''' appended for the length gap between the two masks, and the digits are re-edited with
    ''' parMascaraAtual. With a current mask six characters long and a file mask three long, three
    ''' zeros are appended before re-editing.
    ''' </summary>
    Private Sub subRetornaMascaraCorrigida(ByRef parMascara As Object, parMascaraAtual As String, parMascaraArquivo As String)
        Dim varMascara As Integer

        parMascara = supTiraMascara(parMascara, varMascara)

        parMascara &= String6(Len6(parMascaraAtual) - Len6(parMascaraArquivo), "0")

        parMascara = supEditaMascara(parMascara, parMascaraAtual)
    End Sub

    ''' <summary>
    ''' Copies ID_PRODUTO_FINANCEIRO from the origin account's latest occurrence onto the
    ''' destination account's occurrence dated 01/01 of pardtExercicioContaPara. Returns False only
    ''' when the query or the save fails; a missing origin occurrence counts as success with nothing
    ''' written.
    ''' </summary>
    Private Function MigraContaCorrente(pardtExercicioContaPara As Short, parcdContaContabilOrigem As Integer, parcdContaContabilDestino As Integer, parcdContaPaiOrigem As Integer, ByRef parMensagemErro As String) As Boolean
        Dim objRecordSet As DAORecordset

        ' Latest occurrence of the origin up to glbExercicio, the global year rather than the
        ' parameter, together with its current parent for the SP check below.
        If Not supConsultaSQL("SELECT PC.ID_PRODUTO_FINANCEIRO, cdContaContabilPai " &
                              " FROM PPAPlanoConta INNER JOIN PPAPlanoContaOcorrencia AS PC " &
                              " ON PPAPlanoConta.cdContaContabil = PC.cdContaContabil " &
                              " WHERE PC.cdContaContabil = " & parcdContaContabilOrigem &
                              " AND PC.dtAlteracao =" &
                              "     (SELECT MAX(PCO.dtAlteracao) FROM PPAPlanoContaOcorrencia AS PCO WHERE PCO.cdContaContabil = PC.cdContaContabil" &
                              "      AND YEAR(PCO.dtAlteracao) <= " & glbExercicio & ")",
                              0, glbDataBasePAODBC, objRecordSet) Then
            Return False
        End If

        If objRecordSet.EOF Then
            objRecordSet.Close()

            Return True
        End If

        ' Only for glbUFPrefeitura "SP": when the origin's current parent differs from the parent
        ' being migrated, meaning it was reached as a deeper descendant, ModificaPlanoContas
        ' applies type 1, writing idSituacao 1 on its occurrence for the target year.
        If glbUFPrefeitura = "SP" Then
            If parcdContaPaiOrigem <> objRecordSet.Fields("cdContaContabilPai").Value Then
                If Not ModificaPlanoContas(pardtExercicioContaPara, parcdContaContabilOrigem, 1, parMensagemErro) Then
                    ' A failed type-1 change returns True, so the caller keeps going, the product
                    ' id is not copied, and parMensagemErro may already hold text set by
                    ' ModificaPlanoContas.
                    Return True
                End If
            End If
        End If

        Dim objBD As New clsObjBancoDados
        Dim objOcorrencia As New clsPlanoConta

        ' The account is loaded first, then its occurrence for exactly 01/01 of the target year,
        ' the date ModificaPlanoContas gives the occurrences it writes; the product id is set on
        ' that occurrence.
        Call objBD.Inicializar(objOcorrencia, enuBancoFinanceira.enuDBCP)
        Call objBD.CarregaRegistro("cdContaContabil=" & parcdContaContabilDestino, True, False)
        Call objOcorrencia.OcorrenciaObjBD.CarregaRegistro("cdContaContabil=" & parcdContaContabilDestino & " AND dtAlteracao = " & funSQLAjustaData("01/01/" & pardtExercicioContaPara), True, False)
        ' A positive product id is copied as is; zero or a negative value is stored as Null6, with
        ' nulls allowed on the occurrence record first.
        If objRecordSet.Fields("ID_PRODUTO_FINANCEIRO").Value > 0 Then
            objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger = objRecordSet.Fields("ID_PRODUTO_FINANCEIRO").Value
        Else
            objOcorrencia.OcorrenciaObjBD.PermiteCamposNulos = True
            objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").Value = Null6
        End If
        If Not objOcorrencia.OcorrenciaObjBD.Grava(True, parMensagemErro) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Links the origin account's resource sources to the destination's occurrence. This only
    ''' happens when the destination belongs to the resource-source group on 01/01 of glbExercicio;
    ''' otherwise it returns True without work. Both years come from the global: the destination
    ''' occurrence is read for glbExercicio and the origin's sources for glbExercicio − 1.
    ''' </summary>
    Public Function MigraFonteDeRecursos(parcdContaContabilOrigem As Integer, parcdContaContabilDestino As Integer, ByRef parMensagemErro As String) As Boolean
        Dim objPlanoContaFonteRecursoServico As New PlanoContaFonteRecursoServico
        Dim objFontes As New clsContainer

        If Not fugContaPertenceGrupo(CDate6("01/01/" & glbExercicio), parcdContaContabilDestino, enuCodigoGruposAssuntoPlano.enuAssuntoPlanoContaFonteRecurso) Then Return True

        ' 0, the default handed to supValorSQL, means the destination has no occurrence in
        ' glbExercicio; the migration stops with a message naming the PARA account.
        Dim idPlanoContaOcorrencePara As Integer = supValorSQL("SELECT idPlanoContaOcorrencia FROM FC_PPAContaContabil(" & glbExercicio & ", 0) " & " WHERE cdContaContabil = " & parcdContaContabilDestino, 512, glbDataBasePAODBC, "idPlanoContaOcorrencia", 0)
        If idPlanoContaOcorrencePara = 0 Then
            parMensagemErro = "Não é possível realizar o relacionamento. A conta PARA (" & parcdContaContabilDestino & " - " & funRetornaNivelContabil(parcdContaContabilDestino) & ") não foi criada corretamente."
            Return False
        End If

        ' A failed source lookup is reported against the DE account and returns False; an empty
        ' result is not an error.
        If Not objPlanoContaFonteRecursoServico.BuscaFontesContaContabilPorExercicioAtivasNoExercicioAtual(glbExercicio - 1, parcdContaContabilOrigem, objFontes) Then
            parMensagemErro = "Não é possível realizar o relacionameno. Erro ao selecionar as fontes de recursos da conta DE (" & parcdContaContabilOrigem & " - " & funRetornaNivelContabil(parcdContaContabilOrigem) & ")."
            Return False
        End If

        ' Rows with a negative CD_FONTE_RECURSO are filtered out before counting, so a list
        ' holding only such rows writes nothing and still returns True.
        Call objFontes.FilterApplyWhere("CD_FONTE_RECURSO > -1")

        If objFontes.Count > 0 Then
            Call objFontes.MoveFirst()

            objPlanoContaFonteRecursoServico.Gravar(idPlanoContaOcorrencePara, objFontes)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Lists every DE account related to parcdContaPara in parDtExercicio as "code - level" pairs
    ''' for the overflow message in funMigraPlanoContas. Rows (15, "1.1") and (27, "1.2") give "15 -
    ''' 1.1, 27 - 1.2". When the query fails the function leaves without a value, which concatenates
    ''' as empty text.
    ''' </summary>
    Private Function funMontaListaContasDe(parDtExercicio As Short, parcdContaPara As Integer) As String
        Dim objRecordSet As DAORecordset

        Dim strConta As String = "SELECT PPAPlanoConta.cdContaContabil, PPAPlanoConta.cdNivelContabil"
        Dim strContas As String = ""

        strConta &= "  FROM PPADeParaContaContabil DePara, PPAPlanoConta" &
                    " WHERE DePara.cdContaDe = PPAPlanoConta.cdContaContabil" &
                    "   AND DePara.dtExercicio = " & parDtExercicio &
                    "   AND DePara.cdContaPara = " & parcdContaPara

        If Not supConsultaSQL(strConta, 0, glbDataBasePAODBC, objRecordSet) Then Exit Function

        Do While Not objRecordSet.EOF
            ' The separator is added only before the second and later pairs, so the list never
            ' starts or ends with a comma.
            If Trim(strContas) <> "" Then
                strContas &= ", "

            End If
            strContas &= objRecordSet.Fields("cdContaContabil").Value & " - " & objRecordSet.Fields("cdNivelContabil").Value

            objRecordSet.MoveNext()
        Loop

        objRecordSet.Close()

        Return strContas
    End Function

    ''' <summary>
    ''' Copies the active descendants of parcdContaPaiOrigem, as valid up to parDtExercicio, into
    ''' the plan of parDtExercicio + 1 under parcdContaPaiDestino. Each gets a new level code from
    ''' the destination parent's prefix and the first free segment number. ModificaPlanoContas
    ''' creates or reuses it, and the account is then related and followed by its product id,
    ''' retentions, funded debts and resource sources. A positive parcdContaContabilParaMigrar
    ''' limits the run to that account. Any failing step returns False with its message.
    ''' </summary>
    Private Function funMigraPlanoContas(parDtExercicio As Short, parcdContaPaiOrigem As Integer, parcdContaPaiDestino As Integer, parcdContaContabilParaMigrar As Integer, ByRef parMensagemErro As String) As Boolean
        Dim objRecordSetOrigem As DAORecordset
        Dim objRecordSetDestino As DAORecordset

        Dim strSQL As String
        Dim strNovoNivel As String = ""
        Dim strCodigoFilho As String = ""
        Dim strMascara As String = ""
        Dim strMascaraArquivo As String = ""
        Dim intPlanoVigencia As Integer = 0
        Dim intTamanhoNumericoNovoNivel As Short
        Dim shtDiferencaNivel As Short
        Dim intCodigoPai As Integer
        Dim blnInseriuRegistro As Boolean
        ' In-memory map for this run: one row per migrated account, pairing the origin code
        ' (cdContaContabilOrigem) with the code created or reused in the new year
        ' (cdContaContabil); deeper descendants look up their parent's new code here.
        Dim objArquivo As New clsContainer

        strSQL = "SELECT Conta.cdContaContabil, Conta.cdNivelContabil, Conta.cdContaContabilPai, "
        objArquivo.AddField("cdContaContabil", enuContainerDataType.enuInteger)
        objArquivo.AddField("cdNivelContabil", enuContainerDataType.enuString)
        objArquivo.AddField("cdContaContabilPai", enuContainerDataType.enuInteger)
        objArquivo.AddField("cdNivelContabilPai", enuContainerDataType.enuString)
        objArquivo.AddField("cdContaContabilOrigem", enuContainerDataType.enuInteger)

        strSQL &= "       Nivel.mascaraAteNivel, Nivel.mascaraNivel, "
        ' DiferencaNivel is how many plan levels the account sits below its direct parent; it
        ' picks the matching level under the destination parent.
        strSQL &= "       Nivel.nrNivel - NivelPai.nrNivel DiferencaNivel"
        strSQL &= "  FROM PPAHierarquiaPlanoConta Hierarquia, PPAPlanoConta Conta, PPAPlanoContaNivel Nivel, "
        strSQL &= "       PPAPlanoConta ContaPai, PPAPlanoContaNivel NivelPai, PPAPlanoContaOcorrencia OcorrenciaConta"
        ' Hierarchy rows pair parcdContaPaiOrigem with its descendants and can pair it with
        ' itself. That self row is excluded unless the account to migrate is the origin parent
        ' itself, as in the single-account case where DE and the account to migrate are the same
        ' code.
        strSQL &= " WHERE Hierarquia.cdContaContabilPai = " & parcdContaPaiOrigem
        strSQL &= "   AND Hierarquia.cdContaContabil = Conta.cdContaContabil"
        If parcdContaContabilParaMigrar <> parcdContaPaiOrigem Then
            strSQL &= "   AND Hierarquia.cdContaContabilPai <> Hierarquia.cdContaContabil"
        End If
        strSQL &= "   AND Conta.idPlanoContaNivel = Nivel.idPlanoContaNivel"
        strSQL &= "   AND Conta.cdContaContabilPai = ContaPai.cdContaContabil"
        strSQL &= "   AND ContaPai.idPlanoContaNivel = NivelPai.idPlanoContaNivel"
        strSQL &= "   AND Conta.cdContaContabil = OcorrenciaConta.cdContaContabil"
        ' Only accounts whose latest occurrence up to parDtExercicio has idSituacao 0 are copied.
        strSQL &= "   AND OcorrenciaConta.idSituacao = 0"
        strSQL &= "   AND OcorrenciaConta.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPlanoContaOcorrencia Vigencia"
        strSQL &= "                                        WHERE Vigencia.cdContaContabil = OcorrenciaConta.cdContaContabil"
        strSQL &= "                                          AND YEAR(Vigencia.dtAlteracao) <= " & parDtExercicio & ")"
        ' Single-account mode, used by fugReplicaContaDeParaRelacionamento and the RJ branch of
        ' funGravaRelacionamentoContaContabil.
        If parcdContaContabilParaMigrar > 0 Then
            strSQL &= " AND Conta.cdContaContabil = " & parcdContaContabilParaMigrar
        End If
        ' Ordering by level code is relied on to bring a parent before its descendants, so the
        ' Locate on objArquivo below finds the parent's new code already stored.
        strSQL &= " ORDER BY Conta.cdNivelContabil"
        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRecordSetOrigem) Then Return False

        Do While Not objRecordSetOrigem.EOF
            ' Cuts the account's own segment out of its level code: it starts at
            ' Len(mascaraAteNivel) + 1 − Len(mascaraNivel) and spans Len(mascaraNivel) characters.
            ' With mascaraAteNivel six characters long and mascaraNivel two, code "1.2.03" yields
            ' "03".
            strNovoNivel = Mid(Mid(objRecordSetOrigem.Fields("cdNivelContabil").Value, (Len6(objRecordSetOrigem.Fields("mascaraAteNivel").Value) + 1) - Len6(objRecordSetOrigem.Fields("mascaraNivel").Value)), 1, Len6(objRecordSetOrigem.Fields("mascaraNivel").Value))
            intTamanhoNumericoNovoNivel = Len6(strNovoNivel)
            ' Only the width of the old segment is kept; the candidate restarts at 1 padded to
            ' that width, so the "03" above becomes "01" and old numbers are not carried over.
            strNovoNivel = Format6(1, String6(Len6(strNovoNivel), "0"))
            shtDiferencaNivel = objRecordSetOrigem.Fields("DiferencaNivel").Value
            intCodigoPai = parcdContaPaiDestino

            ' Direct children of the origin parent, and every account in single-account mode, hang
            ' under parcdContaPaiDestino; deeper descendants take the new code recorded for their
            ' origin parent, which must already be in objArquivo or the run stops.
            If objRecordSetOrigem.Fields("cdContaContabilPai").Value <> parcdContaPaiOrigem And parcdContaContabilParaMigrar <> parcdContaPaiOrigem Then
                If Not objArquivo.Locate("cdContaContabilOrigem", objRecordSetOrigem.Fields("cdContaContabilPai").Value) Then
                    parMensagemErro = "Não foi possível localizar a conta de destino para o nível " & objRecordSetOrigem.Fields("cdNivelContabil").Value
                    Return False
                Else
                    intCodigoPai = objArquivo.FieldByName("cdContaContabil").AsInteger
                End If
            End If

            ' Reads the chosen parent's level code and the masks of the level DiferencaNivel steps
            ' below the parent's level, within the same plan vigência; these give the prefix
            ' length and segment of the new code.
            strSQL = "SELECT Conta.cdNivelContabil, ProximoNivel.mascaraNivel, ProximoNivel.mascaraAteNivel"
            strSQL &= "  FROM PPAPlanoConta Conta, PPAPlanoContaNivel Nivel, PPAPlanoContaNivel ProximoNivel"
            strSQL &= " WHERE Conta.cdContaContabil = " & intCodigoPai
            strSQL &= "   AND Conta.idPlanoContaNivel = Nivel.idPlanoContaNivel"
            strSQL &= "   AND ProximoNivel.idPlanoContaVigencia = Nivel.idPlanoContaVigencia"
            strSQL &= "   AND ProximoNivel.nrNivel = Nivel.nrNivel + " & shtDiferencaNivel
            If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRecordSetDestino) Then Return False

            Do While True
                ' Prefix is the first Len(mascaraAteNivel) − Len(mascaraNivel) characters of the
                ' parent's code, e.g. four characters when those masks are six and two long; the
                ' candidate segment is appended to it.
                strCodigoFilho = Mid(objRecordSetDestino.Fields("cdNivelContabil").Value, 1, Len6(objRecordSetDestino.Fields("mascaraAteNivel").Value) - Len6(objRecordSetDestino.Fields("mascaraNivel").Value))
                strCodigoFilho &= strNovoNivel
                ' The full mask of the plan valid on 01/01 of parDtExercicio + 1 bounds the new
                ' code's length; a longer code stops the migration.
                strMascara = fugRetornaMascaraContaContabil(CDate("01/01/" & CStr(parDtExercicio + 1)))
                If Len6(strCodigoFilho) > Len6(strMascara) Then
                    parMensagemErro = "Não foi possível migrar o nível " & objRecordSetOrigem.Fields("cdNivelContabil").Value & " para o nível " & strCodigoFilho & " pois o mesmo é maior do que a máscara do plano de contas."
                    Return False
                End If

                ' strMascaraArquivo stays empty in this function, so the zero padding in
                ' subRetornaMascaraCorrigida uses the whole length of strMascara.
                Call subRetornaMascaraCorrigida(strCodigoFilho, strMascara, strMascaraArquivo)

                ' The first code not yet present in the target year ends the search; an existing
                ' one advances the segment and the loop tries again.
                If Not funContaContabilExiste(parDtExercicio + 1, strCodigoFilho, intPlanoVigencia) Then
                    Exit Do
                Else
                    ' CDbl drops leading zeros, so "01" becomes "2" here and is padded back below.
                    strNovoNivel = CStr(CDbl(strNovoNivel) + 1)

                    ' The segment has run out of digits: with width 2, "99" is the last value,
                    ' "100" trips this check, and the message quotes the limit as 99 and lists the
                    ' DE accounts already mapped to that parent.
                    If (intTamanhoNumericoNovoNivel - Len6(strNovoNivel)) < 0 Then
                        parMensagemErro = "Não é possível realizar o relacionamento, pois a conta PARA (" & intCodigoPai & " - " & funRetornaNivelContabil(intCodigoPai) & ") está vinculada as contas DE (" & funMontaListaContasDe(parDtExercicio, intCodigoPai) & ") e o número de contas da conta PARA excedeu o limite máximo de " & String6(intTamanhoNumericoNovoNivel, "9") & " contas desdobradas."
                        Return False
                    End If

                    ' Pads back to the fixed width, e.g. "2" with width 2 becomes "02".
                    strNovoNivel = String6(intTamanhoNumericoNovoNivel - Len6(strNovoNivel), "0") & strNovoNivel

                    If Len6(strNovoNivel) > intTamanhoNumericoNovoNivel Then
                        parMensagemErro = "Não foi possível migrar o nível " & objRecordSetOrigem.Fields("cdNivelContabil").Value & " para o nível " & strCodigoFilho & " pois o mesmo é maior do que a máscara do plano de contas."
                        Return False
                    End If
                End If
            Loop

            ' cdContaContabil is left empty here; ModificaPlanoContas type 3 fills it with the
            ' reused or newly saved code, which the following calls and later Locate lookups
            ' depend on.
            objArquivo.Insert()
            objArquivo.FieldByName("cdNivelContabil").AsString = strCodigoFilho
            objArquivo.FieldByName("cdContaContabilPai").AsInteger = parcdContaPaiDestino
            objArquivo.FieldByName("cdContaContabilOrigem").AsInteger = objRecordSetOrigem.Fields("cdContaContabil").Value

            ' The call receives the row's cdContaContabilPai, which is parcdContaPaiDestino for
            ' every row; intCodigoPai found above only shapes the level code.
            If Not ModificaPlanoContas(parDtExercicio + 1, objArquivo.FieldByName("cdContaContabilPai").AsInteger, 3, parMensagemErro, objArquivo) Then Return False

            ' Order matters: the product id, the relation and the dependent records all use the
            ' new account code written back by the previous call.
            If Not MigraContaCorrente(parDtExercicio + 1, objArquivo.FieldByName("cdContaContabilOrigem").AsInteger, objArquivo.FieldByName("cdContaContabil").AsInteger, parcdContaPaiOrigem, parMensagemErro) Then Return False

            ' Relates origin to new account for parDtExercicio; an origin already related to a
            ' different account stops the run with the message built by InsereRelacionamento.
            If Not InsereRelacionamento(parDtExercicio, objArquivo.FieldByName("cdContaContabilOrigem").AsInteger, objArquivo.FieldByName("cdContaContabil").AsInteger, blnInseriuRegistro, parMensagemErro) Then Return False

            '''''''''''''''''''''''''
            'Migração da rentenção'
            '''''''''''''''''''''''''
            If Not MigraRetencao(parDtExercicio, objArquivo.FieldByName("cdContaContabilOrigem").AsInteger, objArquivo.FieldByName("cdContaContabil").AsInteger, parMensagemErro) Then Return False

            ''''''''''''''''''''''''''''
            'Migração da Dívida Fundada'
            ''''''''''''''''''''''''''''
            If Not MigraDividaFundada(parDtExercicio, objArquivo.FieldByName("cdContaContabilOrigem").AsInteger, objArquivo.FieldByName("cdContaContabil").AsInteger, parMensagemErro) Then Return False

            ''''''''''''''''''''''''''''
            'Migração das Fontes de Recurso'
            ''''''''''''''''''''''''''''
            If Not MigraFonteDeRecursos(objArquivo.FieldByName("cdContaContabilOrigem").AsInteger, objArquivo.FieldByName("cdContaContabil").AsInteger, parMensagemErro) Then Return False

            ' Pending UI events are processed at every tenth record position during long
            ' migrations.
            If (objRecordSetOrigem.AbsolutePosition Mod 10 = 0) Then DoEvents6()

            objRecordSetOrigem.MoveNext()

        Loop

        objRecordSetOrigem.Close()

        Return True
    End Function

    ''' <summary>
    ''' Carries retentions that point at the origin account into glbExercicio, pointing them at the
    ''' destination. For each retention and UG whose latest vigência up to glbExercicio uses the
    ''' origin, a vigência dated 01/01 of glbExercicio is written with the same attributes and the
    ''' destination account. Its apportionment rows are then copied to that date. Returns True when
    ''' there is nothing to copy or every write succeeds.
    ''' </summary>
    Private Function MigraRetencao(pardtExercicioContaPara As Short, parcdContaContabilOrigem As Integer, parcdContaContabilDestino As Integer, parMensagemErro As String) As Boolean
        Dim objRellRecordSet As DAORecordset
        Dim objDeParaRecordSet As DAORecordset
        Dim objRelaRecordSet As DAORecordset
        Dim strSQL As String = ""
        Dim objRetencao As New clsContainerDB
        Dim objRelacRetencao As New clsContainerDB

        strSQL = strSQL & " SELECT *, Year(dtVigencia) Exercicio FROM PPARetencao WHERE cdContaContabil = " & parcdContaContabilOrigem
        strSQL = strSQL & "    AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPARetencao X  "
        strSQL = strSQL & "                       WHERE X.cdRetencao = PPARetencao.cdRetencao "
        strSQL = strSQL & "                         AND Year(X.dtVigencia) <= " & glbExercicio
        strSQL = strSQL & "                         AND X.cdUnidadeGestora = PPARetencao.cdUnidadeGestora ) "
        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objDeParaRecordSet) Then
            If objDeParaRecordSet.EOF Then
                objDeParaRecordSet.Close()
                MigraRetencao = True
                Exit Function
            End If
            Do Until objDeParaRecordSet.EOF
                ' A retention whose latest vigência already falls in glbExercicio is left as it
                ' is, neither repointed nor given new apportionment rows.
                If CShort(objDeParaRecordSet.Fields("EXERCICIO").Value) <> glbExercicio Then
                    objRetencao.Inicializar("PPARetencao", enuBancoFinanceira.enuDBCP)
                    objRetencao.Servico = enumContainerDBServico.enuUpdateInsert
                    objRetencao.CamposChave = "cdUnidadeGestora,cdRetencao,dtVigencia"
                    objRetencao.Data.FieldByName("cdUnidadeGestora").AsInteger = objDeParaRecordSet.Fields("cdUnidadeGestora").Value
                    objRetencao.Data.FieldByName("cdRetencao").AsInteger = objDeParaRecordSet.Fields("cdRetencao").Value
                    objRetencao.Data.FieldByName("idSituacao").AsInteger = objDeParaRecordSet.Fields("idSituacao").Value
                    objRetencao.Data.FieldByName("dsRetencao").AsString = objDeParaRecordSet.Fields("dsretencao").Value
                    objRetencao.Data.FieldByName("idTipo").AsInteger = objDeParaRecordSet.Fields("idTipo").Value
                    objRetencao.Data.FieldByName("idClassificacao").AsInteger = objDeParaRecordSet.Fields("idClassificacao").Value
                    objRetencao.Data.FieldByName("idFatoGerador").AsInteger = objDeParaRecordSet.Fields("idFatoGerador").Value
                    objRetencao.Data.FieldByName("idTipoSugestao").AsInteger = objDeParaRecordSet.Fields("idTipoSugestao").Value
                    objRetencao.Data.FieldByName("idDiasSugestao").AsInteger = objDeParaRecordSet.Fields("idDiasSugestao").Value
                    objRetencao.Data.FieldByName("dtVigencia").AsDate = CDate6("01/01/" & glbExercicio)
                    objRetencao.Data.FieldByName("cdContaContabil").AsInteger = parcdContaContabilDestino
                    If Not objRetencao.Executar() Then
                        objRetencao = Nothing
                        GoTo Finaliza
                    End If
                    ' Apportionment rows are read from the old vigência date of the retention
                    ' being copied.
                    strSQL = "SELECT * FROM PPARateioRetencao WHERE cdRetencao = " & objDeParaRecordSet.Fields("cdRetencao").Value & " AND dtVigencia = " & funSQLAjustaData(objDeParaRecordSet.Fields("dtVigencia").Value)
                    If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRelaRecordSet) Then
                        Exit Function
                    End If
                    'Retenções criadas previamente com exercicios inferiores serão analisados de forma diferente
                    'Havera a anexação de uma nova vigencia e não de um relacionamento
                    Do Until objRelaRecordSet.EOF
                        ' The new-date row is written only when the query by retention and new
                        ' date comes back empty.
                        strSQL = "SELECT * FROM PPARateioRetencao WHERE cdRetencao = " & objDeParaRecordSet.Fields("cdRetencao").Value & " AND dtVigencia = " & funSQLAjustaData(CDate6("01/01/" & glbExercicio))
                        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRellRecordSet) Then
                            Exit Function
                        End If
                        If objRellRecordSet.EOF Then
                            objRelacRetencao.Inicializar("PPARateioRetencao", enuBancoFinanceira.enuDBCP)
                            objRelacRetencao.Servico = enumContainerDBServico.enuInsert
                            objRelacRetencao.CamposChave = "cdRetencao,dtVigencia"
                            objRelacRetencao.Data.FieldByName("cdRetencao").AsInteger = objRelaRecordSet.Fields("cdRetencao").Value
                            objRelacRetencao.Data.FieldByName("dtVigencia").AsDate = CDate6("01/01/" & glbExercicio)
                            objRelacRetencao.Data.FieldByName("cdReceita").AsInteger = objRelaRecordSet.Fields("cdReceita").Value
                            objRelacRetencao.Data.FieldByName("vlPercentual").AsCurrency = objRelaRecordSet.Fields("vlPercentual").Value
                            objRelacRetencao.Data.FieldByName("idReconhecidaPreviamente").AsInteger = objRelaRecordSet.Fields("idReconhecidaPreviamente").Value
                            If Not objRelacRetencao.Executar() Then
                                objRelacRetencao = Nothing
                                GoTo Finaliza
                            End If
                        End If
                        ' DeleteAll empties the reused container so the next Executar starts from
                        ' a fresh record; the same is done for the retention container after each
                        ' row.
                        objRelacRetencao.Data.DeleteAll()
                        objRelaRecordSet.MoveNext()
                    Loop
                    objRelaRecordSet.Close()
                End If
                objRetencao.Data.DeleteAll()
                objDeParaRecordSet.MoveNext()
            Loop
            MigraRetencao = True
' Every exit through Finaliza releases the containers and closes the outer recordset; only the
' normal end of the loop sets the True result.
Finaliza:
            objRetencao = Nothing
            objRelacRetencao = Nothing
            objDeParaRecordSet.Close()
        End If
    End Function

    ''' <summary>
    ''' Carries funded-debt records that use the origin account as their current or non-current
    ''' liability account into a new vigência dated 01/01 of glbExercicio, with the destination
    ''' account swapped in. Debts that already have a row at that date are skipped; a failed query
    ''' or save returns False.
    ''' </summary>
    Private Function MigraDividaFundada(pardtExercicioContaPara As Short, parcdContaContabilOrigem As Integer, parcdContaContabilDestino As Integer, parMensagemErro As String) As Boolean
        Dim objDividaRecordSet As DAORecordset
        Dim objDividaDeParaRecordSet As DAORecordset
        Dim objDividaFundada As clsCadDividaFundada
        Dim strSQL As String = ""
        ' Picks each debt's latest vigência up to glbExercicio per debt and unit group, keeping it
        ' only when either liability column equals the origin.
        If Not supConsultaSQL(strSQL & " SELECT * FROM PPADividaFundada " &
                              "  WHERE (cdContaContabilPassivoNaoCirculante = " & parcdContaContabilOrigem &
                              "         OR cdContaContabilPassivoCirculante = " & parcdContaContabilOrigem & ") " &
                              "    AND dtVigencia = (SELECT MAX(X.dtVigencia) FROM PPADividaFundada X  " &
                              "                       WHERE X.cdDividaFundada = PPADividaFundada.cdDividaFundada " &
                              "                         AND Year(X.dtVigencia) <= " & glbExercicio &
                              "                         AND X.cdGrupoUnidadeGestora = PPADividaFundada.cdGrupoUnidadeGestora ) ", 0, glbDataBasePAODBC, objDividaRecordSet) Then
            Exit Function
        Else
            If objDividaRecordSet.EOF Then
                objDividaRecordSet.Close()
                MigraDividaFundada = True
                Exit Function
            Else
                objDividaFundada = New clsCadDividaFundada
                Do Until objDividaRecordSet.EOF
                    If Not supConsultaSQL(strSQL & " SELECT * FROM PPADividaFundada " &
                                          "  WHERE cdDividaFundada = " & objDividaRecordSet.Fields("cdDividaFundada").Value & " and cdGrupoUnidadeGestora = " & objDividaRecordSet.Fields("cdGrupoUnidadeGestora").Value &
                                          "    AND dtVigencia = " & funSQLAjustaData("01/01/" & glbExercicio), 0, glbDataBasePAODBC, objDividaDeParaRecordSet) Then
                        Exit Function
                    Else
                        ' Only a debt without a 01/01 glbExercicio row gets one; an existing row
                        ' for that date is not changed.
                        If objDividaDeParaRecordSet.EOF Then
                            objDividaFundada.Dados.FieldByName("cdDividaFundada").AsInteger = objDividaRecordSet.Fields("cdDividaFundada").Value
                            objDividaFundada.Dados.FieldByName("idSituacao").AsInteger = objDividaRecordSet.Fields("idSituacao").Value
                            objDividaFundada.Dados.FieldByName("cdGrupoUnidadeGestora").AsInteger = objDividaRecordSet.Fields("cdGrupoUnidadeGestora").Value
                            objDividaFundada.Dados.FieldByName("idOrigemDivida").AsInteger = objDividaRecordSet.Fields("idOrigemDivida").Value
                            objDividaFundada.Dados.FieldByName("idNaturezaDivida").AsInteger = objDividaRecordSet.Fields("idNaturezaDivida").Value
                            objDividaFundada.Dados.FieldByName("idTipoDivida").AsInteger = objDividaRecordSet.Fields("idTipoDivida").Value
                            objDividaFundada.Dados.FieldByName("idOrigemPrecatorio").AsInteger = objDividaRecordSet.Fields("idOrigemPrecatorio").Value
                            objDividaFundada.Dados.FieldByName("idRegimePrecatorio").AsInteger = objDividaRecordSet.Fields("idRegimePrecatorio").Value
                            objDividaFundada.Dados.FieldByName("cdCredor").AsInteger = objDividaRecordSet.Fields("cdCredor").Value
                            objDividaFundada.Dados.FieldByName("nrLeiAutorizativa").AsString = objDividaRecordSet.Fields("nrLeiAutorizativa").Value
                            ' The three nullable dates are copied only when present, leaving the
                            ' field unset otherwise.
                            If Not IsNull(objDividaRecordSet.Fields("dtLeiAutorizativa").Value) Then
                                objDividaFundada.Dados.FieldByName("dtLeiAutorizativa").AsDate = objDividaRecordSet.Fields("dtLeiAutorizativa").Value
                            End If
                            objDividaFundada.Dados.FieldByName("vlAutorizado").AsCurrency = objDividaRecordSet.Fields("vlAutorizado").Value
                            objDividaFundada.Dados.FieldByName("nrContrato").AsString = objDividaRecordSet.Fields("nrContrato").Value
                            If Not IsNull(objDividaRecordSet.Fields("dtAssinaturaContrato").Value) Then
                                objDividaFundada.Dados.FieldByName("dtAssinaturaContrato").AsDate = objDividaRecordSet.Fields("dtAssinaturaContrato").Value
                            End If
                            objDividaFundada.Dados.FieldByName("dsContrato").AsString = objDividaRecordSet.Fields("dsContrato").Value
                            objDividaFundada.Dados.FieldByName("vlDividaContratada").AsCurrency = objDividaRecordSet.Fields("vlDividaContratada").Value
                            objDividaFundada.Dados.FieldByName("nrParcelasContratadas").AsInteger = objDividaRecordSet.Fields("nrParcelasContratadas").Value
                            objDividaFundada.Dados.FieldByName("nrParcelasPagasExercicioAnterior").AsInteger = objDividaRecordSet.Fields("nrParcelasPagasExercicioAnterior").Value
                            objDividaFundada.Dados.FieldByName("vlSaldoContratoAnoAnterior").AsCurrency = objDividaRecordSet.Fields("vlSaldoContratoAnoAnterior").Value
                            objDividaFundada.Dados.FieldByName("nrOficioSTN").AsInteger = objDividaRecordSet.Fields("nrOficioSTN").Value
                            If Not IsNull(objDividaRecordSet.Fields("dtOficioSTN").Value) Then
                                objDividaFundada.Dados.FieldByName("dtOficioSTN").AsDate = objDividaRecordSet.Fields("dtOficioSTN").Value
                            End If
                            objDividaFundada.Dados.FieldByName("dtVigencia").AsDate = CDate6("01/01/" & glbExercicio)
                            ' Each liability column is swapped on its own: with non-current 500,
                            ' current 600, origin 500 and destination 900, the new row holds 900
                            ' and 600.
                            If objDividaRecordSet.Fields("cdContaContabilPassivoNaoCirculante").Value = parcdContaContabilOrigem Then
                                objDividaFundada.Dados.FieldByName("cdContaContabilPassivoNaoCirculante").AsInteger = parcdContaContabilDestino
                            Else
                                objDividaFundada.Dados.FieldByName("cdContaContabilPassivoNaoCirculante").AsInteger = objDividaRecordSet.Fields("cdContaContabilPassivoNaoCirculante").Value
                            End If
                            If objDividaRecordSet.Fields("cdContaContabilPassivoCirculante").Value = parcdContaContabilOrigem Then
                                objDividaFundada.Dados.FieldByName("cdContaContabilPassivoCirculante").AsInteger = parcdContaContabilDestino
                            Else
                                objDividaFundada.Dados.FieldByName("cdContaContabilPassivoCirculante").AsInteger = objDividaRecordSet.Fields("cdContaContabilPassivoCirculante").Value
                            End If
                            ' Saved as a non-inclusion through funGravaDivida(0); a failure jumps
                            ' to Finaliza, leaving the result False.
                            objDividaFundada.EhInclusao = False

                            If objDividaFundada.funGravaDivida(0) Then
                                objDividaFundada.Dados.DeleteAll()
                            Else
                                GoTo Finaliza
                            End If
                        End If
                    End If
                    objDividaRecordSet.MoveNext()
                Loop
                MigraDividaFundada = True
Finaliza:
                objDividaFundada = Nothing
                objDividaRecordSet.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True and the code of the account whose level code is parCdNivelContabil in
    ''' pardtExercicioConta; with no match or a failed query it returns False and leaves the output
    ''' untouched.
    ''' </summary>
    Private Function funContaContabilExiste(pardtExercicioConta As Short, parCdNivelContabil As String, ByRef parcdContaContabilCadastrada As Integer) As Boolean
        Dim objPlanoContaRecordSet As DAORecordset

        ' Verificar se a conta já foi criada para reutilizar a mesma.
        If supConsultaSQL("SELECT cdContaContabil FROM dbo.Fc_ppacontacontabil(" & pardtExercicioConta & ",1)" & " WHERE cdNivelContabil = " & funSQLAjustaString(parCdNivelContabil), 0, glbDataBasePAODBC, objPlanoContaRecordSet) Then
            If Not objPlanoContaRecordSet.EOF Then
                funContaContabilExiste = True
                parcdContaContabilCadastrada = objPlanoContaRecordSet.Fields("cdContaContabil").Value
            End If

            objPlanoContaRecordSet.Close()
        End If
    End Function

    ''' <summary>
    ''' Writes a chart-of-accounts change for pardtExercicioContaPara through clsPlanoConta, with
    ''' the occurrence dated 01/01 of that year. parTipo 1 sets idSituacao 1, and 2 makes the
    ''' account synthetic. Type 3 creates a child of parcdContaContabil from the parDadosConta row
    ''' and writes the new code back into it. Types 2 and 3 fail when the account is missing in that
    ''' year; type 1 then succeeds without writing.
    ''' </summary>
    Private Function ModificaPlanoContas(pardtExercicioContaPara As Short,
                                         parcdContaContabil As Integer,
                                         parTipo As Short,
                                         ByRef parMensagemErro As String,
                                         Optional parDadosConta As clsContainer = Nothing) As Boolean
        Dim strSQL As String = ""
        Dim objPlanoConta As New clsContainer
        Dim objObjBD As New clsObjBancoDados
        Dim objOcorrencia As New clsPlanoConta
        Dim intPlanoContaPara As Integer
        Dim strMascaraArquivo As String = ""

        ' Any runtime error, including a missing parDadosConta in type 3, lands in Trata_Erro,
        ' which returns False.
        On Error GoTo Trata_Erro

        ' Verificar se a conta já foi criada para reutilizar a mesma.
        If (parTipo = 3) Then
            ' Type 3 first reuses an account already holding that level code in the target year,
            ' so repeated runs map onto the same account instead of creating another.
            If funContaContabilExiste(pardtExercicioContaPara, parDadosConta.FieldByName("cdNivelContabil").AsString, intPlanoContaPara) Then
                parDadosConta.FieldByName("cdContaContabil").AsInteger = intPlanoContaPara

                ModificaPlanoContas = True
                Exit Function
            End If
        End If

        strSQL = "SELECT * FROM dbo.Fc_ppacontacontabil(" & pardtExercicioContaPara & ", 1) Conta"
        strSQL &= " WHERE Conta.cdContaContabil = " & parcdContaContabil
        If Not objPlanoConta.LoadFromSQL(strSQL, glbDataBasePAODBC) Then Exit Function
        ' A missing account only aborts types 2 and 3.
        If InInt(parTipo, "2,3") And objPlanoConta.EOF() Then Exit Function
        Call objObjBD.Inicializar(objOcorrencia, enuBancoFinanceira.enuDBCP)
        objObjBD.DadosDB.GeraId = True

        ' The loaded row fills both the account record and its occurrence, so every field not
        ' changed below is kept.
        If Not objPlanoConta.EOF Then
            objObjBD.Dados.LoadRecordFromContainer(objPlanoConta)
            objOcorrencia.OcorrenciaObjBD.Dados.LoadRecordFromContainer(objPlanoConta)
            ' The occurrence id is kept only when the loaded occurrence already starts on 01/01 of
            ' the target year. Otherwise it is zeroed and the date is moved to that day, so the
            ' save does not reuse the earlier occurrence's id.
            If objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate <> CDate6("01/01/" & pardtExercicioContaPara) Then
                objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
            End If

            objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = CDate6("01/01/" & pardtExercicioContaPara)

            Select Case parTipo
                Case 1 ' Recosolidação
                    objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = 1
                Case 2 ' Torná-lo sintético
                    objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("idTipoConta").AsString = CONTA_SINTETICA
                ' Type 3: account and occurrence codes are zeroed before the save, the level code
                ' and parent come from the caller, and idOrigemConta is set to 3.
                Case 3
                    objObjBD.Dados.FieldByName("cdContaContabil").AsInteger = 0
                    objObjBD.Dados.FieldByName("cdContaContabilOriginal").AsInteger = 0
                    objObjBD.Dados.FieldByName("cdNivelContabil").AsString = parDadosConta.FieldByName("cdNivelContabil").AsString
                    objObjBD.Dados.FieldByName("cdContaContabilPai").AsInteger = parcdContaContabil

                    objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("cdContaContabil").AsInteger = 0
                    objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
                    objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("idOrigemConta").AsInteger = 3

                    objPlanoConta = Nothing
                    ' Descriptive and classification fields of the new occurrence are copied from
                    ' the origin account as it stood in the previous year, replacing those taken
                    ' from the parent.
                    strSQL = "SELECT cdGrupoUG, cdUGVinculada, cdFonteRecurso, cdAplicacao, idTipoContaTC, idContaContabilTC, cdElencoPadraoTC, idSubTipoLancamento, dsFuncao, dsLegislacao, idTipoConta, dsConta"
                    strSQL &= "  FROM FC_PPAContaContabil(" & pardtExercicioContaPara - 1 & ", 1) "
                    strSQL &= " WHERE cdContaContabil = " & parDadosConta.FieldByName("cdContaContabilOrigem").AsInteger
                    objPlanoConta = New clsContainer
                    objPlanoConta.LoadFromSQL(strSQL, glbDataBasePAODBC)
                    objOcorrencia.OcorrenciaObjBD.Dados.LoadRecordFromContainer(objPlanoConta)

                    Dim objRetPlanoVigenciaBD As New clsObjBancoDados
                    Dim objRetPlanoVigencia As New clsPlanoContaVigencia

                    Call objRetPlanoVigenciaBD.Inicializar(objRetPlanoVigencia, enuBancoFinanceira.enuDBCP)
                    ' The plan vigência of 01/01 of the target year supplies the mask. Its "9"
                    ' placeholders become "#" before fugRetornaNivelMascaraPlano derives the level
                    ' number of the new code, which selects idPlanoContaNivel.
                    Call objRetPlanoVigenciaBD.CarregaRegistro("idPlanoContaVigencia = " & fugBuscaVigenciaPlanoConta(CDate("01/01/" & pardtExercicioContaPara)), True, False)

                    strMascaraArquivo = objRetPlanoVigencia.funRetornaMascara()
                    strMascaraArquivo = Replace(strMascaraArquivo, "9", "#")
                    If objRetPlanoVigencia.PlanoContaNiveis.Dados.Locate("nrNivel", fugRetornaNivelMascaraPlano(objObjBD.Dados.FieldByName("cdNivelContabil").AsString, strMascaraArquivo)) Then
                        objObjBD.Dados.FieldByName("idPlanoContaNivel").AsInteger = objRetPlanoVigencia.PlanoContaNiveis.Dados.FieldByName("idPlanoContaNivel").AsInteger
                    Else
                        objObjBD.Dados.FieldByName("idPlanoContaNivel").AsInteger = -1 'Não encontrado
                    End If
                    objRetPlanoVigencia = Nothing
            End Select

            ' A zero product id is stored as a database null rather than 0.
            If objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger = 0 Then
                objOcorrencia.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").Value = Null6
            End If
            parMensagemErro = ""
            ' A Grava failure goes to Trata_Erro with parMensagemErro filled by Grava, returning
            ' False.
            If Not objObjBD.Grava(False, parMensagemErro) Then GoTo Trata_Erro

            If parTipo = 3 Then
                ' This write-back is how funMigraPlanoContas obtains the new account code.
                parDadosConta.FieldByName("cdContaContabil").AsInteger = objObjBD.Dados.FieldByName("cdContaContabil").AsInteger
            End If
            objObjBD.Dados.Delete()
            objOcorrencia.OcorrenciaObjBD.Dados.Delete()
            objObjBD.Dados.Insert()
            objOcorrencia.OcorrenciaObjBD.Dados.Insert()
            objPlanoConta.MoveNext()
        End If
        ModificaPlanoContas = True
        objPlanoConta = Nothing
        objObjBD = Nothing
        objOcorrencia = Nothing
        Exit Function
Trata_Erro:
        objPlanoConta = Nothing
        objObjBD = Nothing
        objOcorrencia = Nothing
    End Function

    ''' <summary>
    ''' Level code read from DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO on the movement connection; a
    ''' failed query returns Nothing, which shows as empty text in the messages built with it.
    ''' </summary>
    Private Function funRetornaNivelContabil(parcdContaContabil As Integer) As String
        Dim objPlanoContaRecordSet As DAORecordset

        If supConsultaSQL("SELECT cdNivelContabil FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO WHERE cdContaContabil = " & parcdContaContabil, 0, glbDatabaseMvtoODBC, objPlanoContaRecordSet) Then
            funRetornaNivelContabil = objPlanoContaRecordSet.Fields("cdNivelContabil").Value
            objPlanoContaRecordSet.Close()
        End If
    End Function

    ''' <summary>
    ''' parIdTipo 1 looks for the PARA related to a DE account; any other value looks for a DE
    ''' related to a PARA. With relation 10→20, (10, 1) returns True and 20, and (20, 2) returns
    ''' True and 10. Adding exclusion 10 to the latter makes it return False.
    ''' </summary>
    Private Function funExisteRelacionamento(parDtExercicio As Short,
                                             parcdContaContabil As Integer,
                                             ByRef parcdContaCadastrada As Integer,
                                             parIdTipo As Short,
                                             Optional parContaParaDesconsiderar As Integer = 0) As Boolean
        Dim strSQL As String = "SELECT " & If(parIdTipo = 1, "cdContaPara", "cdContaDe") & " cdContaCadastrada FROM PPADeParaContaContabil "
        Dim objRecordSet As DAORecordset

        strSQL &= " WHERE dtExercicio = " & parDtExercicio

        If parIdTipo = 1 Then
            strSQL &= "   AND cdContaDe = " & parcdContaContabil
        Else
            strSQL &= "   AND cdContaPara = " & parcdContaContabil
        End If

        If parContaParaDesconsiderar > 0 Then strSQL &= " AND cdContaDE <> " & parContaParaDesconsiderar

        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRecordSet) Then
            If Not objRecordSet.EOF Then
                funExisteRelacionamento = True

                parcdContaCadastrada = objRecordSet.Fields("cdContaCadastrada").Value
            End If

            objRecordSet.Close()
        End If
    End Function

    ''' <summary>
    ''' Inserts one DE→PARA relation for parDtExercicio with cdUnidadeGestora 9999 and
    ''' ehExecutarTransferencia "S". If DE is already related to the same PARA, it returns True with
    ''' the flag False. If DE is related to another PARA, it returns False with a message naming the
    ''' three levels. A zero code returns True, writes nothing and leaves the flag False. Callers
    ''' use the flag so migration runs only for a new relation.
    ''' </summary>
    Private Function InsereRelacionamento(parDtExercicio As Short, parcdContaDe As Integer, parcdContaPara As Integer, ByRef parInseriuRegistro As Boolean, ByRef parMensagemErro As String) As Boolean
        Dim objContainerDB As New clsContainerDB
        Dim intCodigoExistente As Integer

        parInseriuRegistro = False

        With objContainerDB
            .Inicializar("PPADeParaContaContabil", enuBancoFinanceira.enuDBCP)
            .Servico = enumContainerDBServico.enuInsert

            .Data.FieldByName("dtExercicio").AsInteger = parDtExercicio
            .Data.FieldByName("cdUnidadeGestora").AsInteger = 9999
            .Data.FieldByName("ehExecutarTransferencia").AsString = "S"

            .Data.FieldByName("cdContaDe").AsInteger = parcdContaDe
            .Data.FieldByName("cdContaPara").AsInteger = parcdContaPara

            ' Both codes must be positive, meaning both accounts were found, before anything is
            ' checked or written.
            If .Data.FieldByName("cdContaDe").AsInteger > 0 And .Data.FieldByName("cdContaPara").AsInteger > 0 Then
                If Not funExisteRelacionamento(parDtExercicio, .Data.FieldByName("cdContaDe").AsInteger, intCodigoExistente, 1) Then
                    If Not .Executar() Then Exit Function

                    parInseriuRegistro = True
                ElseIf intCodigoExistente <> parcdContaPara Then
                    parMensagemErro = "Não é possível relacionar a conta contábil " & parcdContaDe & " - " & funRetornaNivelContabil(parcdContaDe) & " com o nível " & funRetornaNivelContabil(parcdContaPara) & " pois a mesma já foi relacionada com o nível " & funRetornaNivelContabil(intCodigoExistente)
                    Exit Function
                End If
            End If
        End With

        Return True
    End Function

    ''' <summary>
    ''' Replaces parcdContaContabil with the descendant of lowest level code whose latest occurrence
    ''' up to 01/01 of pardtExercicioContaPara is analytic, also returning its type; False leaves
    ''' both outputs untouched.
    ''' </summary>
    Private Function funLocalizaPrimeiraAnalitica(pardtExercicioContaPara As Short, ByRef parcdContaContabil As Integer, ByRef parTipoContaContabil As String) As Boolean
        Dim objRecordSet As DAORecordset

        If supConsultaSQL("SELECT Conta.cdNivelContabil, Ocorrencia.cdContaContabil, Ocorrencia.idTipoConta" &
                          "  FROM PPAPlanoContaOcorrencia Ocorrencia, ppaplanoconta Conta, PPAHierarquiaPlanoConta Hierarquia" &
                          " WHERE Ocorrencia.cdContaContabil = Conta.cdContaContabil" &
                          "   AND Ocorrencia.idTipoConta = '" & CONTA_ANALITICA & "'" &
                          "   AND Ocorrencia.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPlanoContaOcorrencia Vigencia " &
                          "                                  WHERE Vigencia.cdContaContabil = Conta.cdContaContabil " &
                          "                                    AND Vigencia.dtAlteracao <= " & funSQLAjustaData("01/01/" & pardtExercicioContaPara) & ")" &
                          "   AND Hierarquia.cdContaContabil = Conta.cdContaContabil" &
                          "   AND Hierarquia.cdContaContabilPai = " & parcdContaContabil & " ORDER BY Conta.cdNivelContabil", 0, glbDataBasePAODBC, objRecordSet) Then
            If Not objRecordSet.EOF Then
                funLocalizaPrimeiraAnalitica = True

                parcdContaContabil = objRecordSet.Fields("cdContaContabil").Value
                parTipoContaContabil = objRecordSet.Fields("idTipoConta").Value
            End If

            objRecordSet.Close()
        End If
    End Function

    ''' <summary>
    ''' Records a DE→PARA pair in PPADeParaManutencaoTCE for parDtExercicio, with DE resolved in the
    ''' plan of 31/12 and PARA in the plan of 01/01 of the next year. An identical pair already
    ''' stored is left alone. A missing PARA is logged as type 1; a missing DE leaves only the
    ''' type-2 not-found entry.
    ''' </summary>
    Public Function funInsereManutencaoTCE(parDtExercicio As Short,
                                           parcdNivelDe As String,
                                           parcdNivelPara As String,
                                           ByRef parTabMsgErro() As typMsgErroAtualiza) As Boolean
        Dim objRecordSet As DAORecordset
        Dim strSQL As String = ""
        Dim strTipoContaDe As String = ""
        Dim strTipoContaPara As String = ""
        Dim objContainerDB As New clsContainerDB
        Dim intCodigoContaDe As Integer
        Dim intCodigoContaPara As Integer
        Dim strMensagemErro As String = ""

        On Error GoTo Trata_Erro

        Call subRetornaInformacoesPlanoContas(parcdNivelDe, 0, CDate("31/12/" & parDtExercicio), 1, intCodigoContaDe, strTipoContaDe, parTabMsgErro)
        Call subRetornaInformacoesPlanoContas(parcdNivelPara, 0, CDate("01/01/" & parDtExercicio + 1), 2, intCodigoContaPara, strTipoContaPara, parTabMsgErro)
        ' Only the PARA side stops the function; a missing DE keeps code 0, the > 0 test below
        ' skips the insert, and the function still returns True.
        If intCodigoContaPara = 0 Then
            strMensagemErro = "O nível contábil " & parcdNivelPara & " (Para) não foi encontrado no exercício " & parDtExercicio & "."
            GoTo Trata_Erro
        End If

        strSQL = "SELECT cdContaPara FROM PPADeParaManutencaoTCE "
        strSQL &= " WHERE dtExercicio = " & parDtExercicio & " AND cdContaDe = " & intCodigoContaDe & " AND cdContaPara = " & intCodigoContaPara
        ' A failed query leaves with False and no entry in parTabMsgErro.
        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRecordSet) Then Exit Function

        If objRecordSet.EOF Then

            With objContainerDB
                .Inicializar("PPADeParaManutencaoTCE", enuBancoFinanceira.enuDBCP)
                .Servico = enumContainerDBServico.enuInsert

                .Data.FieldByName("dtExercicio").AsInteger = parDtExercicio
                .Data.FieldByName("ehExecutarTransferencia").AsString = "S"
                .Data.FieldByName("cdContaDe").AsInteger = intCodigoContaDe
                .Data.FieldByName("cdContaPara").AsInteger = intCodigoContaPara

                If .Data.FieldByName("cdContaDe").AsInteger > 0 And .Data.FieldByName("cdContaPara").AsInteger > 0 Then
                    If Not .Executar() Then Exit Function
                End If
            End With

        End If

        funInsereManutencaoTCE = True

        objRecordSet = Nothing

        Exit Function
Trata_Erro:

        ' Runtime errors and the PARA-not-found message are logged as type 1; Err.Description is
        ' used only when no own message was set.
        Call subAlimentaTabelaErro(If(strMensagemErro = "", Err.Description, strMensagemErro), enuFuncionalidade.enuFunDeParaCC, parTabMsgErro, 1)
    End Function

    ''' <summary>
    ''' Re-applies a parent's relation to one account. It finds the parDtExercicio relation whose DE
    ''' is the parent of parcdContaContabil. It then calls funGravaRelacionamentoContaContabil with
    ''' both levels and codes, passing parcdContaContabil as the only account to migrate. Returns
    ''' True when no such relation exists or no type-1 error was logged; the first type-1 message is
    ''' returned in parMensagemErro.
    ''' </summary>
    Public Function fugReplicaContaDeParaRelacionamento(parDtExercicio As Short,
                                                        parcdContaContabil As Integer,
                                                        ByRef parMensagemErro As String,
                                                        Optional parReplicandoContaVigenciaPosterior As Boolean = False) As Boolean
        Dim objRecordSet As DAORecordset

        If supConsultaSQL("SELECT cdContaDe, cdContaPara, Pai.cdNivelContabil cdNivelDe, ContaPara.cdNivelContabil cdNivelPara" &
                          "  FROM PPADeParaContaContabil," &
                          "       dbo.FC_PPAContaContabil(" & parDtExercicio & ",0) Conta," &
                          "       dbo.FC_PPAContaContabil(" & parDtExercicio & ",0) Pai," &
                          "       dbo.FC_PPAContaContabil(" & (parDtExercicio + 1) & ",0) ContaPara" &
                          " WHERE dtExercicio = " & parDtExercicio &
                          "   AND Conta.cdContaContabil = " & parcdContaContabil &
                          "   AND Conta.cdContaContabilPai = Pai.cdContaContabil" &
                          "   AND Pai.cdContaContabil = PPADeParaContaContabil.cdContaDe" &
                          "   AND ContaPara.cdContaContabil = PPADeParaContaContabil.cdContaPara", 0, glbDataBasePAODBC, objRecordSet) Then
            ' No relation for the parent means there is nothing to replicate, which counts as
            ' success.
            If objRecordSet.EOF Then Return True

            ' Index 0 is a placeholder; subAlimentaTabelaErro appends from index 1, where the scan
            ' starts.
            Dim tabMsgErro(0) As typMsgErroAtualiza
            If funGravaRelacionamentoContaContabil(parDtExercicio, objRecordSet.Fields("cdNivelDe").Value, objRecordSet.Fields("cdNivelPara").Value, tabMsgErro, objRecordSet.Fields("cdContaDe").Value, objRecordSet.Fields("cdContaPara").Value, parcdContaContabil, parReplicandoContaVigenciaPosterior) Then
                Dim i As Short
                ' Type-2 entries for accounts not found are ignored; only type 1 counts as
                ' failure.
                For i = 1 To UBound6(tabMsgErro)
                    If tabMsgErro(i).idTipoErro = 1 Then
                        parMensagemErro = tabMsgErro(i).dsMsgErro

                        Exit Function
                    End If
                Next i
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Removes relations of parDtExercicio that would conflict with a new one. Type 1 deletes
    ''' relations whose DE is a direct child of parcdContaDe, but only if parcdContaDe has no
    ''' relation that year. Type 2 deletes relations from parcdContaDe to direct children of
    ''' parcdContaPara. Type 3 deletes relations from parcdContaDe to any other PARA and then
    ''' applies type 1. Other types do nothing and return True.
    ''' </summary>
    Private Function funApagaRelacionamentoExistente(parDtExercicio As Short,
                                                    parcdContaDe As Integer,
                                                    parcdContaPara As Integer,
                                                    parIdTipo As Short) As Boolean
        Dim blnExecSQL As Boolean

        If parIdTipo = 1 Then
            ' The NOT EXISTS does not depend on the row being deleted, so either all child
            ' relations go or none do.
            blnExecSQL = supExecutaSQL("DELETE FROM PPADeParaContaContabil WHERE dtExercicio = " & parDtExercicio & " AND cdContaDe in (SELECT cdContaContabil FROM PPAPlanoConta WHERE cdContaContabilPai = " & parcdContaDe & ")" &
                                       " AND NOT EXISTS (SELECT 1 FROM PPADeParaContaContabil A " &
                                       "                  WHERE A.dtExercicio = PPADeParaContaContabil.dtExercicio" &
                                       "                    AND A.cdContaDe = " & parcdContaDe & ")", 0, glbDataBasePAODBC)

            If Not blnExecSQL Then Exit Function
        ElseIf parIdTipo = 2 Then
            blnExecSQL = supExecutaSQL("DELETE FROM PPADeParaContaContabil WHERE dtExercicio = " & parDtExercicio & " AND cdContaDe = " & parcdContaDe &
                                       " AND cdContaPara in " &
                                       "     (SELECT cdContaContabil FROM PPAPlanoConta WHERE cdContaContabilPai = " & parcdContaPara & ")", 0, glbDataBasePAODBC)

            If Not blnExecSQL Then Exit Function

        ElseIf parIdTipo = 3 Then
            blnExecSQL = supExecutaSQL("DELETE FROM PPADeParaContaContabil WHERE dtExercicio = " & parDtExercicio & " AND cdContaDe = " & parcdContaDe &
                                       " AND cdContaPara <> " & parcdContaPara, 0, glbDataBasePAODBC)

            If Not blnExecSQL Then Exit Function
            ' After the type-3 delete, the parent's only remaining relation is the one to
            ' parcdContaPara, if any; the child relations survive the type-1 pass only when that
            ' relation exists.
            If Not funApagaRelacionamentoExistente(parDtExercicio, parcdContaDe, 0, 1) Then Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' Main entry relating a DE level of parDtExercicio to a PARA level of the next year. The
    ''' optional codes come from fugReplicaContaDeParaRelacionamento; a non-zero
    ''' parcdContaContabilDe skips the direct DE→PARA insert. Success is True with no new type-1
    ''' entry; several refusals also return True but log a type-1 message. Accounts not found add
    ''' type-2 entries.
    ''' </summary>
    Public Function funGravaRelacionamentoContaContabil(parDtExercicio As Short,
                                                        parcdNivelDe As String,
                                                        parcdNivelPara As String,
                                                        ByRef parTabMsgErro() As typMsgErroAtualiza,
                                                        Optional parcdContaContabilDe As Integer = 0,
                                                        Optional parcdContaContabilPara As Integer = 0,
                                                        Optional parcdContaContabilParaMigrar As Integer = 0,
                                                        Optional parReplicandoContaVigenciaPosterior As Boolean = False) As Boolean
        Dim strTipoContaDe As String = ""
        Dim strTipoContaPara As String = ""
        Dim intCodigoContaDe As Integer
        Dim intCodigoContaPara As Integer
        Dim blnInseriuRegistro As Boolean
        Dim strMensagemErro As String = ""
        Dim intCodigoContaParaCadastrada As Integer
        Dim blnMigraEstruturaContaDe As Boolean = False


        ' An unknown level leaves code 0 and an empty type, so none of the type branches below
        ' match and InsereRelacionamento writes nothing for a zero code.
        Call subRetornaInformacoesPlanoContas(parcdNivelDe, parcdContaContabilDe, CDate("31/12/" & parDtExercicio), 1, intCodigoContaDe, strTipoContaDe, parTabMsgErro)
        Call subRetornaInformacoesPlanoContas(parcdNivelPara, parcdContaContabilPara, CDate("01/01/" & parDtExercicio + 1), 2, intCodigoContaPara, strTipoContaPara, parTabMsgErro)

        ' Deleta o relacionamento existente
        If Not funApagaRelacionamentoExistente(parDtExercicio, intCodigoContaDe, 0, 1) Then GoTo Retorna_Funcao

        ' Synthetic DE to analytic PARA is refused when another DE already points at PARA; while
        ' replicating, the DE passed in is excluded so its own relation does not count.
        If strTipoContaDe = CONTA_SINTETICA And strTipoContaPara = CONTA_ANALITICA Then
            If funExisteRelacionamento(parDtExercicio, intCodigoContaPara, intCodigoContaParaCadastrada, 2, If(parReplicandoContaVigenciaPosterior, parcdContaContabilDe, 0)) Then
                strMensagemErro = "Não é possível realizar o relacionamento, pois a conta DE (" & intCodigoContaDe & " - " & parcdNivelDe & ") é sintética e a conta PARA (" & intCodigoContaPara & " - " & parcdNivelPara & ") é analítica e a mesma já foi utilizada no relacionamento. Deve-se alterar a conta " & intCodigoContaPara & " para sintética e, além disso, criar uma conta contábil analítica vinculada a mesma."
                ' The refusal returns True but logs a type-1 message, which
                ' fugReplicaContaDeParaRelacionamento looks for.
                funGravaRelacionamentoContaContabil = True
                GoTo Retorna_Funcao
            End If
        ElseIf strTipoContaDe = CONTA_ANALITICA And strTipoContaPara = CONTA_SINTETICA Then
            ' When glbUFPrefeitura is "RJ" and glbExercicio equals the fixed year tested here, the
            ' DE account is copied as a new child under PARA. It becomes the only account for
            ' funMigraPlanoContas, and no direct DE→PARA row is inserted.
            If (glbUFPrefeitura = "RJ") And (glbExercicio = 2016) = True Then
                blnMigraEstruturaContaDe = True
                parcdContaContabilParaMigrar = intCodigoContaDe
            Else
                ' A conta DE"NÍVEL POSSUI SALDO" não pode ser relacionada com um nível sintético, exceto se seja o nível sintético superior.
                If funExisteRelacionamento(parDtExercicio, intCodigoContaDe, intCodigoContaParaCadastrada, 1) Then GoTo Finaliza
                If funLocalizaPrimeiraAnalitica(parDtExercicio + 1, intCodigoContaPara, strTipoContaPara) Then GoTo Continua
                strMensagemErro = "Não é possível realizar o relacionamento, pois a conta DE (" & intCodigoContaDe & " - " & parcdNivelDe & ") é analítica e a conta PARA (" & intCodigoContaPara & " - " & parcdNivelPara & ") é sintética e não possui desdobramentos válidos."
                funGravaRelacionamentoContaContabil = True
                GoTo Retorna_Funcao
            End If
        ElseIf strTipoContaDe = CONTA_SINTETICA And strTipoContaPara = CONTA_SINTETICA Or
               strTipoContaDe = CONTA_ANALITICA And strTipoContaPara = CONTA_ANALITICA Then
            If Not funApagaRelacionamentoExistente(parDtExercicio, intCodigoContaDe, intCodigoContaPara, 3) Then GoTo Retorna_Funcao
        End If

Continua:

        ' The direct DE→PARA row is inserted only for calls without a known DE code, outside the
        ' RJ case. When replicating synthetic to analytic, the single account is related directly
        ' to PARA instead. All other calls count as inserted so the migration steps below run.
        If parcdContaContabilDe = 0 And Not blnMigraEstruturaContaDe Then
            If Not InsereRelacionamento(parDtExercicio, intCodigoContaDe, intCodigoContaPara, blnInseriuRegistro, strMensagemErro) Then GoTo Retorna_Funcao
        ElseIf strTipoContaDe = CONTA_SINTETICA And strTipoContaPara = CONTA_ANALITICA And parReplicandoContaVigenciaPosterior Then
            If Not InsereRelacionamento(parDtExercicio, parcdContaContabilParaMigrar, intCodigoContaPara, blnInseriuRegistro, strMensagemErro) Then GoTo Retorna_Funcao
        Else
            blnInseriuRegistro = True
        End If

        ' The subtree copy runs once per new relation, for synthetic DE or the RJ case, and never
        ' while replicating. An analytic PARA is first made synthetic in the next year before the
        ' children are copied beneath it.
        If blnInseriuRegistro And (strTipoContaDe = CONTA_SINTETICA Or blnMigraEstruturaContaDe) And Not parReplicandoContaVigenciaPosterior Then
            If strTipoContaPara = CONTA_ANALITICA Then
                If Not ModificaPlanoContas(parDtExercicio + 1, intCodigoContaPara, 2, strMensagemErro) Then GoTo Retorna_Funcao
            End If
            If Not funMigraPlanoContas(parDtExercicio, intCodigoContaDe, intCodigoContaPara, parcdContaContabilParaMigrar, strMensagemErro) Then GoTo Retorna_Funcao
        End If

        ' Analytic DE: retentions, funded debts and resource sources move directly to PARA; a
        ' failure here leaves with False and no entry in parTabMsgErro.
        If blnInseriuRegistro And strTipoContaDe = CONTA_ANALITICA Then
            If Not parReplicandoContaVigenciaPosterior Then
                ' #107 - Retenção com relação 1 por 1.
                If Not MigraRetencao(parDtExercicio, intCodigoContaDe, intCodigoContaPara, strMensagemErro) Then Exit Function

                ' #107 - Dívida com relação 1 por 1.
                If Not MigraDividaFundada(parDtExercicio, intCodigoContaDe, intCodigoContaPara, strMensagemErro) Then Exit Function

                'TO 80707
                'Em a partir de 2019 a fonte de recurso migra de maneira independente
                If Not MigraFonteDeRecursos(intCodigoContaDe, intCodigoContaPara, strMensagemErro) Then Exit Function
            End If
        End If

Finaliza:
        funGravaRelacionamentoContaContabil = True
        Exit Function
Retorna_Funcao:
        ' Message fallback order is own message, then Err.Description, then a generic text, logged
        ' as type 1; the result stays False unless a refusal above set True.
        If strMensagemErro = "" Then
            If Err.Description <> "" Then
                strMensagemErro = Err.Description
            Else
                strMensagemErro = "Erro no relacionamento de contas"
            End If
        End If
        If strMensagemErro <> "" Then
            Call subAlimentaTabelaErro(strMensagemErro, enuFuncionalidade.enuFunDeParaCC, parTabMsgErro)
        End If
    End Function

    ''' <summary>
    ''' Appends one entry per non-empty message, growing the array by one with ReDim Preserve. Each
    ''' entry gets functionality, text, type (1 unless given) and the next global sequence number.
    ''' An empty message adds nothing and leaves the counter unchanged. In this module type 2 marks
    ''' accounts not found and type 1 everything else.
    ''' </summary>
    Public Sub subAlimentaTabelaErro(parMsg As String,
                                     parInFuncionalidade As enuFuncionalidade,
                                     ByRef parTabMsgErro() As typMsgErroAtualiza,
                                     Optional parTipoErro As Integer = 1)
        If parMsg <> "" Then
            ReDim Preserve parTabMsgErro(UBound6(parTabMsgErro) + 1)

            parTabMsgErro(UBound6(parTabMsgErro)).inFuncionalidade = parInFuncionalidade
            parTabMsgErro(UBound6(parTabMsgErro)).dsMsgErro = parMsg
            parTabMsgErro(UBound6(parTabMsgErro)).idTipoErro = parTipoErro
            glfSequenciaErro = glfSequenciaErro + 1
            parTabMsgErro(UBound6(parTabMsgErro)).nrSequenciaErro = glfSequenciaErro
        End If
    End Sub
End Module
