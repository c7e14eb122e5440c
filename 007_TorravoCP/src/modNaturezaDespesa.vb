' Helpers for the expense-nature (natureza de despesa) hierarchy, built as SQL against the PPA
' database tables for natures, their dated occurrences, their levels and masks, and their
' vigências (validity periods). Most lookups first find the vigência in force at a date, which is
' the newest dtReferencia not after it. They then lay a code into that vigência's mask and only
' then resolve ids. Occurrence reads likewise take the newest dtAlteracao on or before a reference
' date. The largest routine chains checks for children, future occurrences, PPA and LDO values,
' per-year LOA usage and accounting references to decide whether a nature may be excluded or
' deactivated. Many routines depend on shared global state such as the exercise year, the movement
' date, database handles and the transaction flag.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports SULIB = SULibrary.modSULIB

Public Module modNaturezaDespesa

    ''' <summary>
    ''' Selector passed as parTipo to funValidaNaturezaDespesaPPALDO; this value picks the PPA view,
    ''' the cdChavePrimaria key and the PPA period columns, while any other value falls into the LDO
    ''' branch.
    ''' </summary>
    Private Const TP_PPA As Short = 1
    ''' <summary>
    ''' Set by funValidaNaturezaDespesa for enuLDOValor, so funValidaNaturezaDespesaPPALDO keys its
    ''' query on dtAnoExercicio instead of cdChavePrimaria.
    ''' </summary>
    Private Const TP_LDO As Short = 2

    ''' <summary>
    ''' Copies a nature and its occurrence into exercise parReplicaExercicio as an entity-owned
    ''' occurrence dated 1 January of that year. One row from the movement-database view joined to
    ''' the PPA table fills both record parts; origin, situation and date are then overridden and
    ''' Grava writes them. Returns True when nothing qualifies or the write succeeds, and False on a
    ''' load failure, a write failure or a runtime error; parMensagemErro is filled only when the
    ''' write fails.
    ''' </summary>
    Public Function fugReplicaNaturezaDespesaEntidadeExercicio(parIDNaturezaDespesa As Integer, parReplicaExercicio As Integer, parSempreReplicaCadastro As Boolean, parReplicaCadastroDesativando As Boolean, ByRef parMensagemErro As String) As Boolean
        Dim mvarSQL As String
        Dim mvarContainer As clsContainer
        Dim mvarBancoDados As clsObjBancoDados
        Dim objNaturezaDespesa As clsNaturezaDespesa
        ' True only when this call opened the transaction itself; commit and rollback are gated on
        ' it, so an outer transaction owned by the caller is left for the caller to finish.
        Dim mvarTransacao As Boolean
        Dim mvarMensagemErro As String = ""

        ' Any runtime error from here jumps to Erro, which rolls back a transaction opened here
        ' and then falls into the cleanup that returns False.
        On Error GoTo Erro

        mvarContainer = New clsContainer
        mvarSQL = ""

        mvarSQL = "SELECT NDO.* "
        '
        mvarSQL = mvarSQL & "       ,ND.* "
        ' The view spans every situation, so deactivated natures are copied too; the PPA table
        ' name is prefixed with glbPrefixoPPA so the join reaches the PPA database through the
        ' movement connection.
        mvarSQL = mvarSQL & "  FROM DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO NDO "
        mvarSQL = mvarSQL & "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND "
        mvarSQL = mvarSQL & "    ON ND.idNaturezaDespesa = NDO.idNaturezaDespesa "
        mvarSQL = mvarSQL & " WHERE ND.idNaturezaDespesa = " & parIDNaturezaDespesa
        ' Example: with parReplicaExercicio 2025 and parSempreReplicaCadastro False, rows whose
        ' dtAlteracao falls in 2025 are dropped, so a nature that already has a 2025 occurrence
        ' gives an empty container and is not written again; with the flag True it is copied
        ' regardless.
        If Not parSempreReplicaCadastro Then
            mvarSQL = mvarSQL & " AND YEAR(dtAlteracao) <> " & parReplicaExercicio
        End If

        '
        If Not mvarContainer.LoadFromSQL(mvarSQL, pDatabase:=glbDatabaseMvtoODBC, pTrace:=False) Then
            GoTo final
        End If
        '
        If Not glbInTransacao Then
            ' A transaction is opened only when none is active globally, so a batch caller can
            ' replicate many natures inside its own transaction.
            sugBeginTrans()
            mvarTransacao = True
        End If
        '
        If mvarContainer.Count = 0 Then
            ' No qualifying row means nothing needs copying, and that counts as success.
            Return True
        End If
        '
        mvarBancoDados = New clsObjBancoDados
        objNaturezaDespesa = New clsNaturezaDespesa
        '
        mvarBancoDados.Inicializar(objNaturezaDespesa, enuBancoFinanceira.PPA)
        ' The SELECT returns NDO.* and ND.* in one row, so the same container row feeds both the
        ' nature record and its occurrence record, each taking the columns whose names it knows.
        mvarBancoDados.Dados.LoadRecordFromContainer(mvarContainer)
        objNaturezaDespesa.OcorrenciaObjBD.Dados.LoadRecordFromContainer(mvarContainer)
        '
        objNaturezaDespesa.OcorrenciaObjBD.Dados.FieldByName("idOrigemNatureza").AsInteger = enuOrigemNaturezaDespesa.ENTIDADE
        ' parReplicaCadastroDesativando forces the copy to be deactivated; otherwise the copy
        ' keeps the source row's idSituacao, so an active source stays active in the new exercise.
        objNaturezaDespesa.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = If(parReplicaCadastroDesativando, enuSituacaoOcorrenciaNatureza.NATDESPESA_DESATIVADA, mvarContainer.FieldByName("idSituacao").AsInteger)
        '
        objNaturezaDespesa.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = VB6Methods.CDate6("01/01/" & parReplicaExercicio)
        ' When the source occurrence is already dated 1 January of the target year its id is kept;
        ' any other source date clears the id to 0, so the record handed to Grava no longer
        ' carries the source occurrence's key.
        If mvarContainer.FieldByName("dtAlteracao").AsDate <> VB6Methods.CDate6("01/01/" & parReplicaExercicio) Then
            objNaturezaDespesa.OcorrenciaObjBD.Dados.FieldByName("idNaturezaDespesaOcorrencia").AsInteger = 0
        End If

        ' ====================================================================================
        '    //****** GRAVA BANCO DE DADOS
        ' ====================================================================================
        If Not mvarBancoDados.Grava(pTrace:=False, pMsgErro:=mvarMensagemErro) Then
            parMensagemErro = "Não foi possível replicar a Natureza da Despesa " & mvarBancoDados.Dados.FieldByName("cdNaturezaDespesa").AsString & " da entidade. " & mvarMensagemErro
        Else
            '
            If mvarTransacao Then sugCommitTrans()
            '
            Return True
        End If
' Reached both through On Error and by falling through after a failed Grava.
Erro:
        If mvarTransacao Then sugRollback()
'=========================== Efetua Limpeza nos Objetos ===========================
final:
        mvarContainer = Nothing
        mvarBancoDados = Nothing
        objNaturezaDespesa = Nothing
        '
        Return Nothing

    End Function

    ''' <summary>
    ''' Tells whether DespesaSecundaria in the movement database has any row, optionally for a
    ''' single nature id. Both parameters at their defaults (0 and #12/30/1899#) add no filter, and
    ''' "WHERE 1 = 1" lets each optional filter be appended with AND.
    ''' </summary>
    Function funExisteDespesaSecundaria(Optional ByVal parIdNaturezaDespesaAtual As Integer = 0,
                                        Optional ByVal pardtAlteracao As Date = #12/30/1899#) As Boolean
        Dim mvarSQL As String = ""

        mvarSQL = ""
        mvarSQL = mvarSQL & "SELECT TOP 1 1 from DespesaSecundaria"
        mvarSQL = mvarSQL & " WHERE 1 = 1"
        If parIdNaturezaDespesaAtual > 0 Then
            mvarSQL = mvarSQL & "   AND idNaturezaDespesa = " & parIdNaturezaDespesaAtual
        End If
        ' This filter compares two literal years, not a column, so it keeps every row or none.
        ' Example: glbDtMovimento in 2024 with pardtAlteracao in 2025 gives "2024 >= 2025", so the
        ' result is False whatever the table holds; with the years swapped the test is always true
        ' and has no effect.
        If pardtAlteracao <> #12/30/1899# Then
            mvarSQL = mvarSQL & " AND " & Year(glbDtMovimento) & " >= " & Year(pardtAlteracao)
        End If

        funExisteDespesaSecundaria = supExisteSQL(mvarSQL, pDatabase:=glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Finds the id of a code's parent inside one vigência. funRetornaCodigoPai supplies the
    ''' parent's masked code, which is unmasked, right-padded with zeros to the unmasked length of
    ''' parMascaraDespesa, masked again, and compared for equality with cdNaturezaDespesa.
    ''' </summary>
    Function fugRetornaCodigoPaiNaturezaDespesa(parNivelAtual As Integer, parMascaraDespesa As String, paridVigencia As Integer, parNivelAtualComMascara As String) As Short

        Dim mvarRS As New RecordSetFinanceira
        Dim wSQL As String = ""
        Dim wNivelPai As String = funRetornaCodigoPai(parNivelAtual, parNivelAtualComMascara)
        Dim wNivelPai2 As String = ""
        Dim wTamanho As Short

        wNivelPai2 = supTiraMascara(wNivelPai, wTamanho)

        ' Example: an unmasked parent "33" against a mask with 8 unmasked positions gets 8 − 2 = 6
        ' zeros, giving "33000000", which supEditaMascara then lays back into parMascaraDespesa.
        wNivelPai2 = Trim(wNivelPai2) & VB6Methods.String6(VB6Methods.Len6(supTiraMascara(parMascaraDespesa, wTamanho)) - VB6Methods.Len6(wNivelPai2), "0")
        wNivelPai2 = supEditaMascara(wNivelPai2, parMascaraDespesa)

        ' Stays 0 when the query fails or no nature has that padded code in the vigência.
        fugRetornaCodigoPaiNaturezaDespesa = 0

        'Retorna Nivel Pai
        wSQL = " Select idNaturezaDespesa " & _
               " From PPANaturezaDespesa " & _
               " Where cdNaturezaDespesa = " & funSQLAjustaString(wNivelPai2) & _
               " And idNaturezaDespesaVigencia = " & paridVigencia

        mvarRS.setSQL(wSQL, enuBancoFinanceira.PPA)

        If mvarRS.Exec Then

            If Not mvarRS.EOF Then
                fugRetornaCodigoPaiNaturezaDespesa = mvarRS.Item("idNaturezaDespesa")
            End If

            mvarRS = Nothing

        End If

    End Function


    ''' <summary>
    ''' Returns a code laid into the mask of the vigência in force at parDtReferencia, which
    ''' defaults to 1 January of glbExercicio.
    ''' </summary>
    Function fugEditaNatDespesa(parcdNaturezaDespesa As String, Optional parDtReferencia As String = "") As String
        '
        Dim objCategoriaEconomica As New clsNaturezaDespesa
        '
        Try

            ' The raw code is assigned first, so if loading the vigência or masking throws, the
            ' caller still gets the input back after the error box.
            fugEditaNatDespesa = parcdNaturezaDespesa 'Para retorno da funcao sem mascara

            If parDtReferencia = "" Then
                parDtReferencia = "01/01/" & glbExercicio
            End If

            ' The vigência must be loaded before EditaFormataConteudoMascara, because the mask is
            ' read from the VigenciaNaturezaDespesa it fills.
            objCategoriaEconomica.CarregaVigenciaNatureza(parDtReferencia)

            parcdNaturezaDespesa = objCategoriaEconomica.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(parcdNaturezaDespesa)

            objCategoriaEconomica = Nothing

            fugEditaNatDespesa = parcdNaturezaDespesa

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Returns the dtReferencia of the newest vigência that starts on or before parDataVigencia;
    ''' the ORDER BY is appended at the call so TOP 1 takes the latest one. Example: vigências from
    ''' 01/01/2018 and 01/01/2022 with input 30/06/2021 give 01/01/2018. With no match the result
    ''' keeps the Date default value.
    ''' </summary>
    Function fugBuscaDtVigenciaNatDespesa(parDataVigencia As Date) As Date

        Dim lSQL As String = "Select top 1 dtReferencia from PPANaturezaDespesaVigencia where dtReferencia <= " & funSQLAjustaDataHora(parDataVigencia)
        Dim lContainer As New clsContainer

        CarregaSQL_PA(lSQL & " ORDER BY dtReferencia DESC", lContainer)
        If Not lContainer.EOF Then fugBuscaDtVigenciaNatDespesa = lContainer.FieldByName("dtReferencia").AsDate


    End Function

    ''' <summary>
    ''' Single-value lookup of the code by id in the PPA database; whatever supValorSQL returns for
    ''' a missing row is passed straight through.
    ''' </summary>
    Function fugRetornacdNaturezaDespesa(parIDNaturezaDespesa As Integer) As String

        fugRetornacdNaturezaDespesa = supValorSQL("SELECT cdNaturezaDespesa FROM PPANaturezaDespesa WHERE idNaturezaDespesa = " & parIDNaturezaDespesa, pDatabase:=glbDataBasePAODBC, pNomeDoCampo:="cdNaturezaDespesa")


    End Function

    ''' <summary>
    ''' Returns the description of a nature code at a reference date, which defaults to 31 December
    ''' of glbExercicio, not 1 January as in fugEditaNatDespesa. The vigência is loaded first, then
    ''' the nature by code, then its occurrence at the date. The result is "" when no occurrence
    ''' loads, and also after an error has been shown in a message box.
    ''' </summary>
    Function fugRetornadsCatNaturezaDespesa(parcdNaturezaDespesa As String, Optional parDtReferencia As String = "") As String
        Dim mvarRecordSet As clsObjBancoDados
        '
        Dim mvarTexto As String = ""
        Dim mvarCatEconomica As clsNaturezaDespesa
        '
        On Error GoTo Trata_Erro

        If parDtReferencia = "" Then
            parDtReferencia = "31/12/" & glbExercicio
        End If

        mvarTexto = ""

        fugRetornadsCatNaturezaDespesa = ""
        '
        mvarRecordSet = New clsObjBancoDados
        mvarCatEconomica = New clsNaturezaDespesa
        '
        mvarRecordSet.Inicializar(mvarCatEconomica, enuBancoFinanceira.PPA)

        mvarCatEconomica.CarregaVigenciaNatureza(parDtReferencia)
        mvarCatEconomica.CarregaNaturezaDespesa(parcdNaturezaDespesa)
        mvarCatEconomica.CarregaOcorrenciaData(parDtReferencia)

        ' An empty occurrence set leaves mvarTexto blank, so the caller cannot tell an unknown
        ' code from one with no occurrence at the date.
        If mvarCatEconomica.OcorrenciaObjBD.Dados.Count > 0 Then
            mvarTexto = mvarCatEconomica.OcorrenciaObjBD.Dados.FieldByName(PPANaturezaDespesaOcorrencia.dsNaturezaDespesa).AsString
        End If

        mvarRecordSet = Nothing
        mvarCatEconomica = Nothing
        '
        fugRetornadsCatNaturezaDespesa = mvarTexto
        Exit Function

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the description from the newest occurrence of a nature dated on or before
    ''' parDtVigencia. parDtVigencia is ByRef: if it is left at or before the default, it is
    ''' replaced by 31 December of the glbDtMovimento year, and the caller receives that date back.
    ''' </summary>
    Function fugRetornadsNaturezaDespesa(parIDNaturezaDespesa As Integer, Optional ByRef parDtVigencia As Date = #12/30/1899#) As String
        Dim mvarNatDespOcor As clsNaturezaDespOcor
        Dim mvarBancoDados As clsObjBancoDados
        '
        Dim mvarTexto As String = ""
        '
        On Error GoTo Trata_Erro
        '
        mvarTexto = ""
        fugRetornadsNaturezaDespesa = ""
        '
        If parDtVigencia <= #12/30/1899# Then
            parDtVigencia = VB6Methods.CDate6("31/12/" & Year(glbDtMovimento))
        End If
        '
        mvarNatDespOcor = New clsNaturezaDespOcor
        mvarBancoDados = New clsObjBancoDados
        '
        mvarBancoDados.Inicializar(mvarNatDespOcor, enuBancoFinanceira.PPA)
        '
        If mvarBancoDados.CarregaRegistro(pWhere:=PPANaturezaDespesaOcorrencia.idNaturezaDespesa & "=" & parIDNaturezaDespesa _
                                                    & " And " & PPANaturezaDespesaOcorrencia.dtAlteracao & "<=" & funSQLAjustaData(parDtVigencia)) Then
            mvarBancoDados.Dados.OrderBy(PPANaturezaDespesaOcorrencia.dtAlteracao)
            mvarBancoDados.Dados.MoveLast()

            mvarTexto = mvarBancoDados.Dados.FieldByName(PPANaturezaDespesaOcorrencia.dsNaturezaDespesa).AsString
        End If

        mvarNatDespOcor = Nothing
        mvarBancoDados = Nothing

        fugRetornadsNaturezaDespesa = mvarTexto
        Exit Function
        '
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        Exit Function
        '
    End Function


    ''' <summary>
    ''' Finds the deepest filled level of a dotted code. SplitS puts each dot-separated segment into
    ''' its own container row, and the rows are then walked from last to first. The first segment
    ''' that nivelVazio does not judge empty decides the result, which is that row's Index;
    ''' nivelVazio receives the segment, its index and the mask.
    ''' </summary>
    Function fugRetornaNivelMascaraDespesa(parcdNaturezaDespesa As String, parMascaraNaturezaDespesa As String) As Integer
        Dim mvarContainer As New clsContainer

        fugRetornaNivelMascaraDespesa = 0
        mvarContainer.AddField("MascaraNivel", enuContainerDataType.enuInteger)


        ' A blank code returns 0 without splitting; 0 is also the result when every segment is
        ' judged empty.
        If Trim(parcdNaturezaDespesa) <> "" Then
            mvarContainer.SplitS("MascaraNivel", ".", parcdNaturezaDespesa)

            mvarContainer.MoveLast()
            '
            While Not mvarContainer.BOF
                ' Example: for "3.3.90.30.00", if nivelVazio treats the last "00" as empty, the
                ' scan steps back one row and returns the index of "30".
                If Not nivelVazio(mvarContainer.FieldByName("MascaraNivel").AsString, mvarContainer.Index, parMascaraNaturezaDespesa) Then
                    fugRetornaNivelMascaraDespesa = mvarContainer.Index
                    mvarContainer = Nothing
                    Exit Function
                End If
                mvarContainer.MovePrevious()
            End While

        Else
            mvarContainer = Nothing
            Exit Function
        End If


        mvarContainer = Nothing

    End Function


    ''' <summary>
    ''' Reports whether the vigência has any nature on level number parIdNivel by counting rows of
    ''' the nature/level join. A parIdNivel of 0 or below drops the level filter, so any nature in
    ''' the vigência counts. The result stays False when the query fails.
    ''' </summary>
    Function funExistemRegistrosFilhosDespesa(parIdNivel As Integer, paridNaturezaDespesaVigencia As Integer) As Boolean

        Dim mvarRS As New RecordSetFinanceira
        Dim wSQL As String = " Select PPR.cdNaturezaDespesa " & _
               " From PPANaturezaDespesa PPR, PPANaturezaDespesaNivel PPN " & _
               " Where PPR.idNaturezaDespesaNivel = PPN.idNaturezaDespesaNivel  "

        funExistemRegistrosFilhosDespesa = False


        If parIdNivel > 0 Then
            wSQL = wSQL & " And PPN.nrNivel = " & parIdNivel
        End If

        wSQL = wSQL & "    And PPN.idNaturezaDespesaVigencia = " & paridNaturezaDespesaVigencia

        mvarRS.setSQL(wSQL, enuBancoFinanceira.PPA)

        If mvarRS.Exec Then

            funExistemRegistrosFilhosDespesa = mvarRS.RecordCount > 0

            mvarRS = Nothing

        End If

    End Function

    ''' <summary>
    ''' Expands a code to the full mask of a vigência. The deepest level's mascaraAteNivel is read
    ''' with every "9" turned into "#" before it is handed to supEditaMascara. wLenNat counts the
    ''' mask's positions with the dots removed.
    ''' </summary>
    Function fugFormataNaturezaDespesa(parcdNatureza As String, paridVigencia As Short) As String

        Dim wSQL1 As String = ""
        Dim wLenNat As Short
        Dim wTamanho As Short

        wSQL1 = Replace(supValorSQL(" SELECT TOP 1 mascaraAteNivel FROM PPANaturezaDespesaNivel" & _
                                    " WHERE idNaturezaDespesaVigencia = " & paridVigencia & _
                                    " ORDER BY nrNivel DESC", pDatabase:=glbDataBasePAODBC, pNomeDoCampo:="mascaraAteNivel"), "9", "#")

        wLenNat = VB6Methods.Len6(Replace(wSQL1, ".", ""))

        ' Only lengths are compared, so any input exactly as long as the mask is returned
        ' unchanged, whether it carries dots or not.
        If wSQL1.Length = parcdNatureza.Length Then
            fugFormataNaturezaDespesa = parcdNatureza
        Else
            'Retira a Mascara, completa com Zeros e depois aplica a Mascara
            If InStr(1, parcdNatureza, ".", vbTextCompare) > 0 Then
                parcdNatureza = supTiraMascara(parcdNatureza, wTamanho)
            End If

            If VB6Methods.Len6(parcdNatureza) < wLenNat Then
                parcdNatureza = parcdNatureza & VB6Methods.String6(wLenNat - VB6Methods.Len6(parcdNatureza), "0")
            End If

            fugFormataNaturezaDespesa = supEditaMascara(parcdNatureza, wSQL1)

        End If

    End Function

    ''' <summary>
    ''' Resolves a nature code to its id in one vigência; both ByRef parameters change for the
    ''' caller. When paridNaturezaVigencia is 0, the vigência in force at parDtVigencia (default 1
    ''' January of glbExercicio) is looked up and written back. parNaturezaDespesa is replaced by
    ''' its fully masked form. Returns 0 when no nature matches.
    ''' </summary>
    Function fugRetornaidNaturezaDespesa(ByRef parNaturezaDespesa As String, Optional ByRef paridNaturezaVigencia As Integer = 0, Optional parDtVigencia As Date = #12/30/1899#) As Integer
        Dim wdtVigencia As Date

        If paridNaturezaVigencia = 0 Then
            ' The If mixes a String and a Date, so the "01/01/" string is converted to Date when
            ' it is assigned to wdtVigencia.
            wdtVigencia = If(parDtVigencia <= #12/30/1899#, "01/01/" & glbExercicio, parDtVigencia)
            paridNaturezaVigencia = fugBuscaVigenciaNaturezaDespesa(wdtVigencia)
        End If

        ' The lookup compares cdNaturezaDespesa for equality with this formatted string, which is
        ' why partial or unmasked input is expanded first.
        parNaturezaDespesa = fugFormataNaturezaDespesa(parNaturezaDespesa, paridNaturezaVigencia)

        fugRetornaidNaturezaDespesa = supValorSQL("SELECT idNaturezaDespesa FROM PPANaturezaDespesa" &
                                                  " WHERE idNaturezaDespesaVigencia = " & paridNaturezaVigencia &
                                                  "   AND cdNaturezaDespesa = " & funSQLAjustaString_SQLSemConversao(parNaturezaDespesa),
                                                  pDatabase:=glbDataBasePAODBC,
                                                  pNomeDoCampo:="idNaturezaDespesa",
                                                  pValorSeNulo:=0)
    End Function

    ''' <summary>
    ''' Returns the idTipo of a nature's occurrence at a date (default 31 December of glbExercicio).
    ''' It loads the vigência, then the nature by id, then the occurrence, passing an extra True
    ''' argument. Returns 0 when no occurrence loads or after an error has been shown.
    ''' </summary>
    Function fugRetornaidTipoNaturezaDespesa(parIDNaturezaDespesa As Integer, Optional parDtReferencia As String = "") As Short
        Dim mvarRecordSet As clsObjBancoDados
        '
        Dim mvarCodigo As Short
        Dim mvarCatEconomica As clsNaturezaDespesa
        '
        On Error GoTo Trata_Erro

        mvarRecordSet = New clsObjBancoDados

        If parDtReferencia = "" Then
            parDtReferencia = "31/12/" & glbExercicio
        End If

        mvarCodigo = 0

        fugRetornaidTipoNaturezaDespesa = 0
        '
        mvarCatEconomica = New clsNaturezaDespesa
        '
        mvarRecordSet.Inicializar(mvarCatEconomica, enuBancoFinanceira.PPA)

        mvarCatEconomica.CarregaVigenciaNatureza(parDtReferencia)
        mvarCatEconomica.CarregaId(parIDNaturezaDespesa)
        mvarCatEconomica.CarregaOcorrenciaData(parDtReferencia, True)

        If mvarCatEconomica.OcorrenciaObjBD.Dados.Count > 0 Then
            mvarCodigo = mvarCatEconomica.OcorrenciaObjBD.Dados.FieldByName(PPANaturezaDespesaOcorrencia.idTipo).AsInteger
        End If

        mvarRecordSet = Nothing
        mvarCatEconomica = Nothing
        '
        fugRetornaidTipoNaturezaDespesa = mvarCodigo
        Exit Function

        '
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        Exit Function
        '
    End Function

    ''' <summary>
    ''' Finds the vigência whose start date equals parDataVigencia exactly and returns 0 when there
    ''' is none; unlike fugBuscaVigenciaNaturezaDespesa, a date falling inside a vigência does not
    ''' match.
    ''' </summary>
    Function fugBuscaUnicaVigenciaNaturezaDespesa(parDataVigencia As Date) As Integer

        Dim lSQL As String = "SELECT idNaturezaDespesaVigencia FROM PPANaturezaDespesaVigencia WHERE dtReferencia = " & funSQLAjustaDataHora(parDataVigencia)
        Dim lContainer As New clsContainer

        fugBuscaUnicaVigenciaNaturezaDespesa = 0
        CarregaSQL_PA(lSQL, lContainer)
        If Not lContainer.EOF Then fugBuscaUnicaVigenciaNaturezaDespesa = lContainer.FieldByName("idNaturezaDespesaVigencia").AsInteger


    End Function

    ''' <summary>
    ''' Returns the id of the newest vigência starting on or before parDataVigencia, or 0 through
    ''' pValorSeNulo. Example: id 1 from 01/01/2018 and id 2 from 01/01/2022 give 2 for 30/06/2023,
    ''' 1 for 31/12/2020 and 0 for 31/12/2017.
    ''' </summary>
    Function fugBuscaVigenciaNaturezaDespesa(parDataVigencia As Date) As Integer
        Dim mvarSQL As String = ""

        mvarSQL = ""
        mvarSQL = mvarSQL & "Select TOP 1 idNaturezaDespesaVigencia from PPANaturezaDespesaVigencia"
        mvarSQL = mvarSQL & " where dtReferencia <= "


        fugBuscaVigenciaNaturezaDespesa = supValorSQL(mvarSQL & funSQLAjustaData_SQLSemConversao(parDataVigencia) & " ORDER BY dtReferencia DESC", pDatabase:=glbDataBasePAODBC, pNomeDoCampo:="idNaturezaDespesaVigencia", pValorSeNulo:=0)

    End Function


    ''' <summary>
    ''' Tells whether any nature whose direct parent is among the ids fugRetornaNaturezaDespesaFilha
    ''' lists under parIDNaturezaDespesa has an active occurrence (idSituacao 0) chosen for
    ''' pardtAlteracao. An id of 0 returns False without querying. A one-argument function of the
    ''' same name further down checks a movement-database view instead.
    ''' </summary>
    Function FugExisteNaturezaDespesaFilha(parIDNaturezaDespesa As Integer,
                                            Optional ByVal pardtAlteracao As Date = #12/30/1899#) As Boolean

        If parIDNaturezaDespesa = 0 Then
            FugExisteNaturezaDespesaFilha = False
        Else

            Dim mvarSQL As AutoStringBuilder

            mvarSQL = " SELECT TOP 1 1 "
            mvarSQL &= "  FROM PPANaturezaDespesa PPC"
            mvarSQL &= "  INNER JOIN PPANaturezaDespesaOcorrencia PPO ON (PPC.idNaturezaDespesa = PPO.idNaturezaDespesa)"
            mvarSQL &= "  WHERE PPO.idSituacao = 0"
            ' fugRetornaNaturezaDespesaFilha returns "-1" when nothing is found, so the IN list
            ' stays well-formed and matches no positive id.
            mvarSQL &= String.Format("   AND PPC.idNaturezaDespesaPai in ({0})", fugRetornaNaturezaDespesaFilha(parIDNaturezaDespesa))

            ' From exercise 2016 on, the selected occurrence must also fall in the same calendar
            ' year as pardtAlteracao.
            If glbExercicio >= 2016 Then
                mvarSQL &= String.Format(" AND YEAR(ppo.dtalteracao) = {0}", Year(pardtAlteracao))
            End If

            ' The subquery takes, per child, the earliest candidate date. Candidates are every
            ' occurrence on or after pardtAlteracao, plus the newest one before it when no other
            ' occurrence lies between that one and the date. Example: occurrences on 1 January
            ' 2020, 2023 and 2025 give 2023 for 01/01/2024 and 2020 for 01/01/2019.
            mvarSQL &= " AND PPO.dtalteracao = (SELECT TOP 1 po.dtalteracao"
            mvarSQL &= "                          FROM PPANaturezaDespesaOcorrencia PO"
            mvarSQL &= "                         WHERE PO.idNaturezaDespesa = PPO.idNaturezaDespesa"
            mvarSQL &= String.Format("                          AND (PO.dtAlteracao >= {0}", funSQLAjustaData_SQLSemConversao(pardtAlteracao))
            mvarSQL &= String.Format("                               OR (PO.dtAlteracao < {0}", funSQLAjustaData_SQLSemConversao(pardtAlteracao))
            mvarSQL &= "                                   AND NOT EXISTS (SELECT 1 FROM PPANaturezaDespesaOcorrencia Filho"
            mvarSQL &= "                                                    WHERE Filho.idNaturezaDespesa = po.idNaturezaDespesa"
            mvarSQL &= String.Format("                                                     AND Filho.dtAlteracao <= {0}", funSQLAjustaData_SQLSemConversao(pardtAlteracao))
            mvarSQL &= "                                                      AND Filho.dtAlteracao > PO.dtAlteracao)"
            mvarSQL &= "                                  )"
            mvarSQL &= "                              )"
            mvarSQL &= "                        ORDER BY PO.dtAlteracao"
            mvarSQL &= "                      )"

            FugExisteNaturezaDespesaFilha = supExisteSQL(mvarSQL, pDatabase:=glbDataBasePAODBC)
        End If

    End Function


    ''' <summary>
    ''' Checks whether a code has children on the next level. The level row supplies nrNivel and the
    ''' vigência, and the first nrNivel dot segments of the code form a prefix. Natures of level
    ''' nrNivel + 1 in that vigência whose code starts with the prefix are then searched. Returns
    ''' False when either query fails or no child exists.
    ''' </summary>
    Function fugNaturezaPossuiFilhosDespesa_ViaCdNaturezaDespesa(parcdNaturezaDespesa As String, parMascaraNaturezaDespesa As String, paridNaturezaDespesaNivel As Integer) As Boolean

        Dim mvarRS As New RecordSetFinanceira
        Dim mvarRSNatDespNivel As New RecordSetFinanceira
        Dim wSQL As String = "         SELECT nrNivel, idNaturezaDespesaVigencia "
        Dim wCategoriaPai As String = ""
        Dim wIndex As Short
        Dim wCategoria As String = ""

        ' Obtendo o nível máximo da mascara
        wSQL = wSQL & "  FROM PPANaturezaDespesaNivel "
        wSQL = wSQL & " WHERE idNaturezaDespesaNivel = " & paridNaturezaDespesaNivel

        mvarRSNatDespNivel.setSQL(wSQL, enuBancoFinanceira.PPA)

        If mvarRSNatDespNivel.Exec Then

            fugNaturezaPossuiFilhosDespesa_ViaCdNaturezaDespesa = False

            Dim mvarcdNaturezaDespesa() As String = VB6Methods.Split6(parcdNaturezaDespesa, ".")

            ' Example: "3.3.90.30.00" on level 3 gives the prefix "3.3.90", so the search is for
            ' level-4 codes LIKE '3.3.90%'.
            For wIndex = 0 To (mvarRSNatDespNivel.Item("NrNivel") - 1)
                wCategoria = wCategoria & If(Trim(wCategoria) = "", "", ".") & mvarcdNaturezaDespesa(wIndex)
            Next

            wCategoriaPai = wCategoria

            wSQL = "SELECT idNaturezaDespesa FROM PPANaturezaDespesa, PPANaturezaDespesaNivel "
            ' Single quotes are doubled so the prefix stays a valid SQL string literal.
            wSQL = wSQL & "WHERE PPANaturezaDespesa.cdNaturezaDespesa Like '" & Replace(wCategoriaPai, "'", "''") & "%'"
            wSQL = wSQL & "  AND PPANaturezaDespesa.idNaturezaDespesaNivel = PPANaturezaDespesaNivel.idNaturezaDespesaNivel"
            wSQL = wSQL & "  AND PPANaturezaDespesaNivel.nrNivel = " & mvarRSNatDespNivel.Item("NrNivel") + 1
            wSQL = wSQL & "  AND PPANaturezaDespesaNivel.idNaturezaDespesaVigencia = " & mvarRSNatDespNivel.Item("idNaturezaDespesaVigencia")

            mvarRS.setSQL(wSQL, enuBancoFinanceira.PPA)

            If mvarRS.Exec Then
                If Not mvarRS.EOF Then
                    fugNaturezaPossuiFilhosDespesa_ViaCdNaturezaDespesa = mvarRS.RecordCount > 0
                End If
                mvarRS = Nothing
            End If
        End If

    End Function

    ''' <summary>
    ''' Marks a nature as synthetic from a date on. The occurrence in force at pardtAlteracao
    ''' (newest dtAlteracao not after it) is read only if it is active and not already synthetic.
    ''' Its row fills both record parts, and only idTipo changes before Grava. Returns True when no
    ''' such occurrence exists or the write succeeds; otherwise it returns False with
    ''' parMensagemErro set by Grava.
    ''' </summary>
    Function fugAtualizaRegistroSinteticoDespesa(parIDNaturezaDespesa As Integer, pardtAlteracao As Date, ByRef parMensagemErro As String) As Boolean
        Dim mvarSQL As String = "SELECT NDO.* "
        Dim mvarContainer As New clsContainer
        Dim mvarBancoDados As New clsObjBancoDados
        Dim objNaturezaDespesa As New clsNaturezaDespesa

        mvarSQL &= "       ,ND.* "
        mvarSQL &= "  FROM PPANaturezaDespesaOcorrencia NDO "
        mvarSQL &= "  JOIN PPANaturezaDespesa ND "
        mvarSQL &= "    ON ND.idNaturezaDespesa = NDO.idNaturezaDespesa "
        mvarSQL &= " WHERE NDO.idNaturezaDespesa = " & parIDNaturezaDespesa
        mvarSQL &= "   AND NDO.idSituacao = " & enuSituacaoOcorrenciaNatureza.NATDESPESA_ATIVADA
        mvarSQL &= "   AND NDO.idTipo <> " & enuTipoCategoriaEconomica.naturezaSintetica
        mvarSQL &= "   AND NDO.dtAlteracao = (SELECT MAX(X.dtAlteracao) "
        mvarSQL &= "                            FROM PPANaturezaDespesaOcorrencia X "
        mvarSQL &= "                           WHERE X.idNaturezaDespesa = NDO.idNaturezaDespesa "
        mvarSQL &= "                             AND X.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")"

        mvarContainer.LoadFromSQL(mvarSQL, pDatabase:=glbDataBasePAODBC)
        If Not mvarContainer.EOF Then
            mvarBancoDados.Inicializar(objNaturezaDespesa, enuBancoFinanceira.PPA)
            mvarBancoDados.Dados.LoadRecordFromContainer(mvarContainer)
            '
            objNaturezaDespesa.OcorrenciaObjBD.Dados.LoadRecordFromContainer(mvarContainer)
            objNaturezaDespesa.OcorrenciaObjBD.Dados.FieldByName("idTipo").AsInteger = enuTipoCategoriaEconomica.naturezaSintetica
            '
            If Not mvarBancoDados.Grava(pTrace:=False, pMsgErro:=parMensagemErro) Then Exit Function
        End If
        '
        Return True

    End Function

    ''' <summary>
    ''' Re-links the next-level children of a code to parIDNaturezaDespesa as their parent. The
    ''' children are found with the same prefix rule as
    ''' fugNaturezaPossuiFilhosDespesa_ViaCdNaturezaDespesa and updated one at a time inside a
    ''' transaction opened here. A backup structure for PPANaturezaDespesaNivel is generated before
    ''' the commit. Returns True once the child query runs, even with no children, and False if the
    ''' level query, the child query or any update fails.
    ''' </summary>
    Function fugAtualizaFilhosDespesa(parIDNaturezaDespesa As Short, paridNaturezaDespesaNivel As Short, parcdNaturezaDespesa As String) As Boolean
        Dim mvarRS As New RecordSetFinanceira
        Dim mvarRS2 As New RecordSetFinanceira
        Dim mvarRSNatDespNivel As New RecordSetFinanceira
        Dim wSQL As String = "         SELECT nrNivel, idNaturezaDespesaVigencia "
        Dim wIndex As Short
        Dim wCategoria As String = ""
        Dim mvarNatDesp As Short
        Dim wCategoriaPai As String = ""

        fugAtualizaFilhosDespesa = False

        wSQL = wSQL & "  FROM PPANaturezaDespesaNivel "
        wSQL = wSQL & " WHERE idNaturezaDespesaNivel = " & paridNaturezaDespesaNivel

        mvarRSNatDespNivel.setSQL(wSQL, enuBancoFinanceira.PPA)

        If mvarRSNatDespNivel.Exec Then

            Dim mvarcdNaturezaDespesa() As String = VB6Methods.Split6(parcdNaturezaDespesa, ".")
            For wIndex = 0 To (mvarRSNatDespNivel.Item("NrNivel") - 1)
                wCategoria = wCategoria & If(Trim(wCategoria) = "", "", ".") & mvarcdNaturezaDespesa(wIndex)
            Next

            wCategoriaPai = wCategoria

            wSQL = "SELECT idNaturezaDespesa "
            wSQL = wSQL & "  FROM PPANaturezaDespesa ND "
            wSQL = wSQL & "  INNER JOIN PPANaturezaDespesaNivel NDN ON "
            wSQL = wSQL & "  NDN.idNaturezaDespesaNivel = ND.idNaturezaDespesaNivel "
            wSQL = wSQL & " WHERE ND.cdNaturezaDespesa like '" & Replace(wCategoriaPai, "'", "''") & "%'"
            wSQL = wSQL & "  AND NDN.nrNivel = " & mvarRSNatDespNivel.Item("NrNivel") + 1
            wSQL = wSQL & "  AND NDN.idNaturezaDespesaVigencia = " & mvarRSNatDespNivel.Item("idNaturezaDespesaVigencia")

            mvarRS2.setSQL(wSQL, enuBancoFinanceira.PPA)

            If mvarRS2.Exec Then

                If Not mvarRS2.EOF Then

                    'BEGIN TRANS
                    sugBeginTrans()

                    While Not mvarRS2.EOF
                        mvarNatDesp = mvarRS2.Item("idNaturezaDespesa")
                        wSQL = " update PPANaturezaDespesa set idnaturezaDespesaPai = " & parIDNaturezaDespesa & " Where idNaturezaDespesa = " & mvarNatDesp

                        mvarRS.setSQL(wSQL, enuBancoFinanceira.PPA)
                        If Not mvarRS.Exec Then
                            ' A failed update jumps straight to LbErro, so the result stays False.
                            GoTo LbErro
                        End If
                        mvarRS2.MoveNext()
                    End While

                    Dim mvarCriptoGlobal As New CriptoGlobal
                    '
                    ' Cria Backup dos registros
                    mvarCriptoGlobal.Inicializar(enuCriptoTabela.PPANaturezaDespesaNivel)
                    mvarCriptoGlobal.GeraEstruturaBackupTodosRegistros()
                    '

                    'COMMIT TRANS
                    sugCommitTrans()

                End If

                fugAtualizaFilhosDespesa = True

                mvarRS = Nothing
                mvarRS2 = Nothing
                mvarRSNatDespNivel = Nothing

            End If

        End If

LbErro:

    End Function

    'Inclui (se necessário), neste caso do idNaturezaDespesa, a natureza de despesa herdada do nível pai e ativa no grupo naquela vigencia
    Function fugAtualizaRegistroGrupoNaturezaDespesa(parIdNaturezaPai As Integer, parIdNatureza As Integer, paridNaturezaVigencia As Integer, Optional pardtAlteracao As Date = #12/30/1899#) As Boolean

        ' Adds a nature to every subject group its parent belongs to. The join limits the parent's
        ' links to groups of the parent's own vigência; with pardtAlteracao, only the newest
        ' version of each idGrupoAssunto on or before that date is kept. A link row is written
        ' through clsContainerDB for each group version where fugNaturezaDespesaCadastradaGrupo
        ' finds the nature absent. Returns False when the query or a write fails, and True
        ' otherwise, including when the parent belongs to no group.
        Dim mvarRS As New RecordSetFinanceira
        Dim mvarSQL As String
        Dim objBanco As New clsContainerDB

        mvarSQL = "SELECT PPG.idGrupoAssunto "
        objBanco.Inicializar("PPANaturezaDespesaGruposDesp")


        ' GeraId and the key field idNaturezaDespesaGruposDesp are set once, before the first
        ' Executar, and apply to every row written in the loop.
        objBanco.GeraId = True
        objBanco.CamposChave = "idNaturezaDespesaGruposDesp"

        mvarSQL = mvarSQL & "       ,PPG.idNaturezaDespesaGrupos "
        mvarSQL = mvarSQL & "       ,PPG.dtAlteracao "
        mvarSQL = mvarSQL & "  FROM PPANaturezaDespesaGruposDesp PPGD "
        mvarSQL = mvarSQL & "  JOIN PPANaturezaDespesaGrupos PPG "
        mvarSQL = mvarSQL & "    ON PPG.idNaturezaDespesaGrupos = PPGD.idNaturezaDespesaGrupos "
        mvarSQL = mvarSQL & "  JOIN PPANaturezaDespesa PPN "
        mvarSQL = mvarSQL & "    ON PPN.idNaturezaDespesaVigencia = PPG.idNaturezaDespesaVigencia "
        mvarSQL = mvarSQL & "   AND PPN.idNaturezaDespesa = PPGD.idNaturezaDespesa "
        mvarSQL = mvarSQL & " WHERE PPGD.idNaturezaDespesa = " & parIdNaturezaPai

        If pardtAlteracao > #12/30/1899# Then
            mvarSQL = mvarSQL & "AND PPG.dtAlteracao = (SELECT MAX (dtAlteracao) "
            mvarSQL = mvarSQL & "                         FROM PPANaturezaDespesaGrupos VIGENCIA "
            mvarSQL = mvarSQL & "                        WHERE VIGENCIA.idGrupoAssunto = PPG.idGrupoAssunto "
            mvarSQL = mvarSQL & "                          AND VIGENCIA.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")  "
        End If

        mvarRS.setSQL(mvarSQL, enuBancoFinanceira.PPA)

        If mvarRS.Exec = False Then
            Exit Function
        End If

        While Not mvarRS.EOF


            ' The check uses this row's group subject and version date, so a nature already linked
            ' to another version of the same subject still gets a link for this version.
            If Not fugNaturezaDespesaCadastradaGrupo(parIdNatureza, mvarRS("idGrupoAssunto"), mvarRS("dtAlteracao")) Then


                objBanco.Data.FieldByName("idNaturezaDespesaGrupos").AsInteger = mvarRS("idNaturezaDespesaGrupos")
                objBanco.Data.FieldByName("idNaturezaDespesa").AsInteger = parIdNatureza


                If Not objBanco.Executar Then Exit Function

                ' After each successful write the data is emptied and a fresh row inserted, so the
                ' next iteration fills a new record rather than the one just saved.
                objBanco.Data.DeleteAll()
                objBanco.Data.Insert()

            End If

            mvarRS.MoveNext()

        End While

        mvarRS = Nothing
        objBanco = Nothing

        Return True

    End Function


    ''' <summary>
    ''' True when the nature is linked to any version of the subject group or, when a date is given,
    ''' to the version dated exactly pardtAlteracao; the result stays False when the query fails.
    ''' </summary>
    Function fugNaturezaDespesaCadastradaGrupo(parIdNatureza As Integer, parIdGrupoAssunto As Integer, Optional ByVal pardtAlteracao As Date = #12/30/1899#) As Boolean


        Dim mvarRS As New RecordSetFinanceira
        Dim mvarSQL As String = "SELECT TOP 1 1 FROM PPANaturezaDespesaGrupos PPANDG, PPANaturezaDespesaGruposDesp PPANDGD WHERE PPANDG.idGrupoAssunto = " & parIdGrupoAssunto

        mvarSQL = mvarSQL & " AND PPANDGD.idNaturezaDespesaGrupos = PPANDG.idNaturezaDespesaGrupos AND PPANDGD.idNaturezaDespesa = " & parIdNatureza

        If pardtAlteracao > #12/30/1899# Then
            mvarSQL = mvarSQL & " AND PPANDG.dtAlteracao = " & funSQLAjustaData(pardtAlteracao)

        End If

        mvarRS.setSQL(mvarSQL, enuBancoFinanceira.PPA)

        If mvarRS.Exec Then
            fugNaturezaDespesaCadastradaGrupo = Not mvarRS.EOF
            mvarRS = Nothing
        End If

    End Function


    ''' <summary>
    ''' Returns the start date only when the vigência table holds exactly one row; with none or
    ''' several it returns the value DoubleToDate6(-1) produces.
    ''' </summary>
    Function fugBuscaVigenciaUnicaDespesa() As Date

        Dim mvarRS As New RecordSetFinanceira
        Dim wSQL As String = "Select dtReferencia from PPANaturezaDespesaVigencia"

        fugBuscaVigenciaUnicaDespesa = VB6Support.DoubleToDate6(-1)

        mvarRS.setSQL(wSQL, enuBancoFinanceira.PPA)

        mvarRS.Exec()

        If Not mvarRS.EOF Then
            If mvarRS.RecordCount = 1 Then
                fugBuscaVigenciaUnicaDespesa = mvarRS.Item("DtReferencia")
            End If
        End If

        mvarRS = Nothing

    End Function

    ''' <summary>
    ''' Reads a vigência's start date and description by id. When no row matches, the date is the
    ''' DoubleToDate6(-1) value and parDescricao keeps whatever the caller passed in.
    ''' </summary>
    Function fugBuscaVigenciaDespesa(paridNaturezaDespesaVigencia As Integer, ByRef parDescricao As String) As Date

        Dim mvarRS As New RecordSetFinanceira
        Dim wSQL As String = "Select dtReferencia, dsNaturezaDespesaVigencia from PPANaturezaDespesaVigencia WHERE idNaturezaDespesaVigencia = " & paridNaturezaDespesaVigencia

        fugBuscaVigenciaDespesa = VB6Support.DoubleToDate6(-1)

        mvarRS.setSQL(wSQL, enuBancoFinanceira.PPA)

        mvarRS.Exec()

        If Not mvarRS.EOF Then

            fugBuscaVigenciaDespesa = mvarRS.Item("DtReferencia")
            parDescricao = mvarRS.Item("dsNaturezaDespesaVigencia")

        End If

        mvarRS = Nothing

    End Function

    ''' <summary>
    ''' Returns the lowest idGrupoAssunto linking the nature to a group of the given vigência, with
    ''' the group's description in parDescricaoGrupo. Returns -1 when no group is linked or the
    ''' query fails, and parDescricaoGrupo is then left untouched.
    ''' </summary>
    Function fugRetornaGrupoNaturezaDespesa(parIDNaturezaDespesa As Integer, paridNaturezaDespesaVigencia As Integer, ByRef parDescricaoGrupo As String) As Integer

        Dim mvarRS As New RecordSetFinanceira
        Dim mvarSQL As String = "SELECT "

        fugRetornaGrupoNaturezaDespesa = -1

        mvarSQL = mvarSQL & "PPANaturezaDespesaGrupos.idGrupoAssunto AS idGrupoAssunto, "
        mvarSQL = mvarSQL & "PPAGrupoAssunto.cdGrupoAssunto AS cdGrupoAssunto, "
        mvarSQL = mvarSQL & "PPAGrupoAssunto.dsGrupoAssunto as dsGrupoAssunto "
        mvarSQL = mvarSQL & "FROM PPANaturezaDespesaGruposDesp "
        mvarSQL = mvarSQL & "INNER JOIN PPANaturezaDespesaGrupos ON PPANaturezaDespesaGrupos.idNaturezaDespesaGrupos = PPANaturezaDespesaGruposDesp.idNaturezaDespesaGrupos "
        mvarSQL = mvarSQL & "INNER JOIN PPAGrupoAssunto ON PPAGrupoAssunto.idGrupoAssunto = PPANaturezaDespesaGrupos.idGrupoAssunto "
        mvarSQL = mvarSQL & " WHERE PPANaturezaDespesaGruposDesp.idNaturezaDespesa = " & parIDNaturezaDespesa
        mvarSQL = mvarSQL & " AND PPANaturezaDespesaGrupos.idNaturezaDespesaVigencia = " & paridNaturezaDespesaVigencia
        mvarSQL = mvarSQL & " ORDER BY idGrupoAssunto"


        mvarRS.setSQL(mvarSQL, enuBancoFinanceira.PPA)

        If mvarRS.Exec Then


            If Not mvarRS.EOF Then
                fugRetornaGrupoNaturezaDespesa = mvarRS.Item("idGrupoAssunto")
                parDescricaoGrupo = mvarRS.Item("dsGrupoAssunto")
            End If

            mvarRS = Nothing

        End If

    End Function

    ' Valida a exclusão da Natureza da Despesa
    Function fugVerificarExclusaoNaturezaDespesa(ByRef parCatEconomica As String,
                                                 parDtVigencia As Date,
                                                 ByRef parDsMensagem As String,
                                                 Optional parModuloChamada As Short = 0,
                                                 Optional parImportaDadosCadastrais_Orcamento As Boolean = False,
                                                 Optional parCdUG As Short = 0,
                                                 Optional parModuloChamador As String = "",
                                                 Optional parEhExclusao As Boolean = False,
                                                 Optional parAtualizaInformacoes As Boolean = False) As Boolean

        ' Decides whether a nature may be excluded or deactivated at parDtVigencia. The checks run
        ' in this order: lower-level children, unopened LOA databases, future active occurrences,
        ' PPA and LDO values, per-year LOA usage, movements and reports, and finally accounting
        ' references. PPA-module callers collect every message and get False at the end if any
        ' exists; other callers stop at the first blocking check. In import mode, findings are
        ' written to the critique report and parDsMensagem is set to "Inseriu OK".
        Dim mvarSQLParcial As String = ""
        Dim mvarMensagemPPA As String = ""
        Dim mvarMensagemLDO As String = ""
        Dim mvarSQLVerificar As String = ""
        Dim mvarRs As DAORecordset
        Dim mvarRs1 As DAORecordset
        Dim mvarIndice As Short
        Dim mvarCriterio As String
        Dim mvarCriterioRelacaoCat As String = ""
        Dim mvarCatNivel1 As String
        Dim mvarContinuar As Boolean
        Dim mvarDataBaseLOA As String
        Dim mvarMsgPPA As String = ""
        Dim vContainer As clsContainer
        Dim mvarDsMensagemPPA As String = ""
        Dim mvarDsMensagemLDO As String = ""
        Dim bMsgPPA As Boolean
        Dim bMsgLDO As Boolean

        Dim idNaturezaDespesa As Integer

        ' Resolved once, so every later check works against the vigência in force on
        ' parDtVigencia.
        Dim idNaturezaDespesaVigencia As Integer = fugBuscaVigenciaNaturezaDespesa(parDtVigencia)

        Dim mvarAno As Short

        'Inicializações
        fugVerificarExclusaoNaturezaDespesa = False

        ' parCatEconomica goes in ByRef and comes back masked for that vigência, so both the
        ' messages below and the caller's variable show the full code.
        idNaturezaDespesa = fugRetornaidNaturezaDespesa(parCatEconomica, idNaturezaDespesaVigencia)

        If parImportaDadosCadastrais_Orcamento = False Then

            If Not parAtualizaInformacoes Then
                ' Skipped when parAtualizaInformacoes is set. A PPA caller keeps the message and
                ' continues; any other caller leaves at once with False.
                If FugExisteNaturezaDespesaFilha(idNaturezaDespesa, parDtVigencia) Then
                    If parModuloChamada = enuFerramentaChamadora.enuPPA Then
                        parDsMensagem = "Existe nível inferior cadastrado para esta Natureza " & parCatEconomica & "." & vbNewLine & "Portanto este registro não poderá ser excluído/desativado."
                    Else
                        parDsMensagem = "Existe nível inferior cadastrado para esta Natureza " & parCatEconomica & ", não poderá ser excluída/desativada!"
                        GoTo LbFim
                    End If
                End If
            End If

            ' Scans two-digit years from the vigência's year onward, and a -1 in glbErroBancoLOA
            ' marks a year whose LOA database failed to open. Example: parDtVigencia in 2024 loops
            ' 24 to 99, and a failure at 26 reports LOA 2026.
            For mvarAno = Right(Year(parDtVigencia), 2) To 99
                If glbErroBancoLOA(mvarAno) = -1 Then
                    If parModuloChamada = enuFerramentaChamadora.enuPPA Then
                        If Trim(parDsMensagem) <> "" Then
                            parDsMensagem = parDsMensagem & vbNewLine
                        End If
                        parDsMensagem = parDsMensagem & "Não foi possível efetuar a abertura do banco de dados da LOA " & CStr(mvarAno + 2000) & " que consta na integração de exercícios. Este registro " &
                                                            parCatEconomica & " não poderá ser excluído/desativado. "
                    Else
                        parDsMensagem = "Não foi possível efetuar a abertura do banco de dados da LOA " & CStr(mvarAno + 2000) & " que consta na integração de exercícios. Este registro " &
                                                     parCatEconomica & " não poderá ser excluído/desativado. "
                        GoTo LbFim
                    End If
                End If
            Next mvarAno

        End If

        ' Looks for an active occurrence dated after parDtVigencia. COALESCE(1,0) is always 1, so
        ' Qtde is 1 whenever such a row exists, and that row blocks every caller, PPA included, by
        ' returning False immediately.
        mvarSQLParcial = " Select TOP 1 COALESCE(1,0) Qtde, dtAlteracao From PPANaturezaDespesaOcorrencia PPO "
        mvarSQLParcial = mvarSQLParcial & " Where PPO.idNaturezaDespesa = " & idNaturezaDespesa & " AND PPO.dtAlteracao > " & funSQLAjustaData(parDtVigencia)
        mvarSQLParcial = mvarSQLParcial & "   AND PPO.idSituacao = " & enuSituacaoOcorrenciaNatureza.NATDESPESA_ATIVADA

        If Not supCreateRecordset(mvarSQLParcial, Banco:=glbDataBasePA, BancoODBC:=glbDataBasePAODBC, TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs1) Then
            GoTo LbFim
        End If

        If Not mvarRs1.EOF Then
            If mvarRs1("Qtde").Value > 0 Then
                parDsMensagem = "Não é possível " & If(parEhExclusao, "excluir", "desativar") & " essa Natureza pois a mesma possuí vigência em exercício futuro (" & VB6Methods.Format6(mvarRs1("dtAlteracao").Value, "dd/mm/yyyy") & ")."
                parDsMensagem = parDsMensagem & vbNewLine & vbNewLine
                parDsMensagem = parDsMensagem & "É necessário desativar ou excluir a vigência do próximo exercício."
                Exit Function
            End If
        End If

        ' Reached only when no future occurrence was found.
        mvarRs1.Close()


        ' Headings handed to the PPA and LDO validations; they differ only in whether exclusion
        ' alone, or deactivation and exclusion, is named.
        If parEhExclusao Then
            mvarMensagemPPA = "Não é possível excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nos seguintes PPA´s:"
            mvarMensagemLDO = "Não é possível excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nas seguintes LDO´s:"
        Else
            mvarMensagemPPA = "Não é possível desativar ou excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nos seguintes PPA´s:"
            mvarMensagemLDO = "Não é possível desativar ou excluir esta Natureza " & parCatEconomica & ", pois a mesma está sendo utilizada nas seguintes LDO´s:"
        End If

        ' The single cdCampo column holds first the PPA keys and later the LDO years that
        ' funValidaNaturezaDespesa walks.
        vContainer = New clsContainer
        vContainer.AddField("cdCampo", enuContainerDataType.enuString)

        'Verificar no PPA Projeto
        '
        'Grupo Inclusão
        mvarSQLVerificar = "SELECT A.CDCHAVEPRIMARIA CdCampo "
        mvarSQLVerificar = mvarSQLVerificar & " FROM PPA A "
        ' Only PPAs ending in or after the vigência year are checked.
        mvarSQLVerificar = mvarSQLVerificar & " WHERE A.DTFINALPPA >= " & Year(parDtVigencia)

        If Not supCreateRecordset(mvarSQLVerificar, Banco:=glbDataBasePA, BancoODBC:=glbDataBasePAODBC, TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs1) Then
            GoTo LbFim
        End If

        vContainer.LoadFromRecordset(mvarRs1)
        mvarRs1.Close()

        bMsgPPA = False
        bMsgLDO = False

        ' funValidaNaturezaDespesa appends PPA listings to mvarMsgPPA and may set parDsMensagem
        ' through funRelatorioCritica; the whole PPA check is skipped when parAtualizaInformacoes
        ' is set.
        If Not parAtualizaInformacoes AndAlso Not funValidaNaturezaDespesa(parCdChaveppa:=vContainer, parIDNaturezaDespesa:=idNaturezaDespesa, parDtVigencia:=parDtVigencia, parValidacao:=enuValidaCategoria.enuPPAValor, parImportaDadosCadastrais_Orcamento:=parImportaDadosCadastrais_Orcamento, parModuloChamada:=parModuloChamada, parDsMensagem:=parDsMensagem, parMensagem:=mvarMsgPPA, parMsgPPA:=mvarMensagemPPA, parCdUG:=parCdUG, parAno:=mvarAno, parSQL:=mvarSQLVerificar, parEhExclusao:=parEhExclusao) Then
            bMsgPPA = True
        End If

        ' The first PPA message is stashed and parDsMensagem cleared, so the LDO check starts
        ' empty; both stashed texts are joined at the end.
        If bMsgPPA Then

            If mvarDsMensagemPPA = "" Then
                mvarDsMensagemPPA = parDsMensagem
            End If

            parDsMensagem = ""

        End If

        vContainer.DeleteAll()

        mvarSQLVerificar = "SELECT A.DtAnoReferencia cdCampo "
        mvarSQLVerificar = mvarSQLVerificar & " FROM LDO A "
        mvarSQLVerificar = mvarSQLVerificar & " WHERE A.DtAnoReferencia  >= " & Year(parDtVigencia)

        If Not supCreateRecordset(mvarSQLVerificar, Banco:=glbDataBasePA, BancoODBC:=glbDataBasePAODBC, TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs1) Then
            GoTo LbFim
        End If

        vContainer.LoadFromRecordset(mvarRs1)
        mvarRs1.Close()

        If Year(parDtVigencia) >= 2010 Then ' quando inseriu o exercicio 2010 e clicou no botao de Confirmacao ele dava erro de conversao de caracteres no LDO

            ' mvarMsgPPA is also the LDO call's ByRef accumulator, so after a PPA failure it is
            ' cleared to keep PPA entries out of the LDO listing, and the LDO heading becomes a
            ' continuation line.
            If mvarDsMensagemPPA <> "" Then
                mvarMensagemLDO = "E nas seguintes LDO´s:"
                mvarMsgPPA = ""
            End If

            If Not funValidaNaturezaDespesa(parCdChaveppa:=vContainer, parIDNaturezaDespesa:=idNaturezaDespesa, parDtVigencia:=parDtVigencia, parValidacao:=enuValidaCategoria.enuLDOValor, parImportaDadosCadastrais_Orcamento:=parImportaDadosCadastrais_Orcamento, parModuloChamada:=parModuloChamada, parDsMensagem:=parDsMensagem, parMensagem:=mvarMsgPPA, parMsgPPA:=mvarMensagemLDO, parCdUG:=parCdUG, parAno:=mvarAno, parSQL:=mvarSQLVerificar, parEhExclusao:=parEhExclusao) Then
                bMsgLDO = True
            End If

            If bMsgLDO Then

                If mvarDsMensagemLDO = "" Then
                    mvarDsMensagemLDO = parDsMensagem
                End If

                parDsMensagem = ""

            End If

        End If

        ' Busca vigencia final do registro para verificar a liberação da exclusão/desativação
        Dim vContainerPPA As New clsContainer
        Dim mvarVigenciaFinalPPA As Date = #12/30/1899#
        ' Selecionando o registro de maior vigencia para as duas situações
        mvarSQLVerificar = "SELECT MIN(dtAlteracao) as DataFinal FROM PPANaturezaDespesa P"
        mvarSQLVerificar = mvarSQLVerificar & "  INNER JOIN PPANaturezaDespesaOcorrencia PCAT ON"
        mvarSQLVerificar = mvarSQLVerificar & "       PCAT.idNaturezaDespesa = P.idNaturezaDespesa"
        mvarSQLVerificar = mvarSQLVerificar & "   WHERE PCAT.idSituacao = 0"
        mvarSQLVerificar = mvarSQLVerificar & "   AND PCAT.dtAlteracao > " & funSQLAjustaData(parDtVigencia)
        mvarSQLVerificar = mvarSQLVerificar & "   AND P.idNaturezaDespesa = " & idNaturezaDespesa

        CarregaSQL_PA(parSQL:=mvarSQLVerificar, parContainer:=vContainerPPA)
        If Not vContainerPPA.EOF Then
            ' Validando vigenci com ano maior que o primeiro da reforma
            mvarVigenciaFinalPPA = If(Year(vContainerPPA.FieldByName("DataFinal").AsDate) > 2000, vContainerPPA.FieldByName("DataFinal").AsDate, #12/30/1899#)
        End If

        vContainerPPA = Nothing


        ' The LOA databases are opened here, and each year's glbErroBancoLOA status is read in the
        ' loop; they are closed again after the loop.
        funAbreBancoDadosSQL_LOA(0, 0)

        ' Each two-digit year is expanded with the century of glbDtMovimento. Example: a 2024
        ' movement date and mvarAno 26 give 2026. A year is checked when its database opened
        ' (status 0) and 2026 is at least the vigência year; when excluding, any opened year is
        ' checked.
        For mvarAno = 0 To 99

            If glbErroBancoLOA(mvarAno) = 0 And (Val(Left(Year(glbDtMovimento), 2) & VB6Methods.Format6(mvarAno, "00")) >= Year(parDtVigencia) Or parEhExclusao) Then

                mvarCriterio = ""
                mvarCriterioRelacaoCat = ""
                ' From 2013 on, the LOA tables are matched by idNaturezaDespesa; earlier years are
                ' matched level by level.
                If mvarAno + 2000 >= 2013 Then
                    mvarCriterioRelacaoCat = "idNaturezaDespesa = " & idNaturezaDespesa
                Else
                    ' Walks levels 8 down to 1. Once the first nonzero level is met, every
                    ' shallower level is added as well, zero or not. Example: if funRetornaNivel
                    ' gives 3, 3, 90, 30 for levels 1–4 and 0 above, the criterion is
                    ' "cdCategoriaNivel1 = 3 AND cdCategoriaNivel2 = 3 AND cdCategoriaNivel3 = 90
                    ' AND cdCategoriaNivel4 = 30".
                    For mvarIndice = 8 To 1 Step -1

                        If funRetornaNivel(parCatEconomica, mvarIndice) <> 0 Or mvarCriterioRelacaoCat <> "" Then

                            If mvarCriterioRelacaoCat = "" Then
                                mvarCriterioRelacaoCat = "cdCategoriaNivel" & mvarIndice & " = " & funRetornaNivel(parCatEconomica, mvarIndice)
                            Else
                                mvarCriterioRelacaoCat = "cdCategoriaNivel" & mvarIndice & " = " & funRetornaNivel(parCatEconomica, mvarIndice) & " AND " & mvarCriterioRelacaoCat
                            End If

                        End If

                    Next mvarIndice
                End If

                ' This year test compares two literals, so it is the same for every row. It is
                ' true for years the loop test admits by year. For an earlier year admitted only
                ' because of exclusion it is false, so every query below finds nothing. Example:
                ' excluding with vigência 2024 and mvarAno 20 gives "2020 >= 2024".
                mvarCriterioRelacaoCat = mvarCriterioRelacaoCat & " AND " & Left(Year(glbDtMovimento), 2) & VB6Methods.Format6(mvarAno, "00") & " >= " & Year(parDtVigencia)

                ' Caso possua vigencia maior que a primeira da Lei
                If Val(Left(Year(glbDtMovimento), 2) & VB6Methods.Format6(mvarAno, "00")) > Year(parDtVigencia) Then

                    ' Buscando se natureza está utilizada na QueryCataconomica
                    SULIB.glbSQL = "SELECT * from QueryCatEconomica"
                    SULIB.glbSQL = SULIB.glbSQL & " WHERE " & mvarCriterioRelacaoCat

                    ' From 2013 the occurrence's dtAlteracao year is matched; earlier years match
                    ' on dtVigencia instead.
                    If mvarAno + 2000 >= 2013 Then
                        SULIB.glbSQL = SULIB.glbSQL & " AND YEAR(dtAlteracao) = " & Val(Left(Year(glbDtMovimento), 2) & VB6Methods.Format6(mvarAno, "00"))
                    Else
                        SULIB.glbSQL = SULIB.glbSQL & " AND YEAR(dtVigencia) = " & Val(Left(Year(glbDtMovimento), 2) & VB6Methods.Format6(mvarAno, "00"))
                    End If
                    SULIB.glbSQL = SULIB.glbSQL & " AND idSituacao = 0"
                    If Not supCreateRecordset(SULIB.glbSQL, Banco:=glbDataBaseLOA(mvarAno), BancoODBC:=glbDataBaseLOAODBC(mvarAno),
                                          TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs) Then
                        GoTo LbFim
                    End If

                    ' Caso natureza possua utilizações buscando registros da LOA na Query, a critica trará os detalhamentos da verificação
                    If (Not mvarRs.EOF) Then

                        mvarRs.Close()

                        ' Naturezas que possuem utilizações não terão os filhos verificados na mesma Lei (PPA ou LDO) pois estas ja estarão bloqueadas
                        fugVerificarExclusaoNaturezaDespesa = True
                        parDsMensagem = ""

                        GoTo LbFim

                    End If

                End If

                mvarCatNivel1 = funRetornaNivel(parCatEconomica, 1)

                ' Main and secondary expenses are gathered in one set; main ones carry
                ' cdDespesaSecundaria 0, so the movement filter below can tell them apart.
                SULIB.glbSQL = "SELECT cdDespesa, 0 cdDespesaSecundaria FROM Despesa WHERE " & mvarCriterioRelacaoCat
                SULIB.glbSQL = SULIB.glbSQL & " UNION "
                SULIB.glbSQL = SULIB.glbSQL & "SELECT cdDespesa, cdDespesaSecundaria FROM DespesaSecundaria WHERE " & mvarCriterioRelacaoCat
                If Not supCreateRecordset(SULIB.glbSQL, Banco:=glbDataBaseLOA(mvarAno), BancoODBC:=glbDataBaseLOAODBC(mvarAno), TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs) Then
                    GoTo LbFim
                End If

                ' When excluding, any expense at all blocks the nature. A PPA caller records this
                ' and skips the movement loop for the year; other callers stop with False.
                If parEhExclusao And Not mvarRs.EOF Then

                    If parModuloChamada = enuFerramentaChamadora.enuPPA Then
                        If Trim(parDsMensagem) <> "" Then
                            parDsMensagem = parDsMensagem & vbNewLine
                        End If
                        parDsMensagem = parDsMensagem & "Existe Despesa ou Despesa Desdobrada para esta Natureza da Despesa " & parCatEconomica &
                                                        " no exercício " & CStr(mvarAno + 2000) & ", não é possível excluir."
                        GoTo LbContinue1
                    Else
                        parDsMensagem = "Existe Despesa ou Despesa Desdobrada para esta Natureza da Despesa " & parCatEconomica & " no exercício " & CStr(mvarAno + 2000) & ", não é possível excluir."
                        mvarRs.Close()
                        GoTo LbFim
                    End If

                End If

                Do Until mvarRs.EOF
                    'Onde exista o credor/fonte e a despesa (despesa já confirmada/utilizada)
                    'Pegar data da movimentação e ver se a mesma é =>  ao entrar na vigência
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    ' Builds the year's CPE database name from glbPrefixoSql minus its last three
                    ' characters, then mvarAno unpadded, then "_CPE" and the four-digit year.
                    ' Example: mvarAno 26 with a 2024 movement date appends "26_CPE2026", and
                    ' mvarAno 5 appends "5_CPE2005".
                    mvarDataBaseLOA = Mid(glbPrefixoSql, 1, VB6Methods.Len6(glbPrefixoSql) - 3) & mvarAno & "_CPE" & Left(Year(glbDtMovimento), 2) & VB6Methods.Format6(mvarAno, "00")


                    ' MAX always returns exactly one row, holding NULL when no movement falls on
                    ' or after parDtVigencia, hence the IsNull test below.
                    SULIB.glbSQL = "SELECT MAX(dtMovimento) AS dtMovimento "
                    SULIB.glbSQL = SULIB.glbSQL & " FROM " & mvarDataBaseLOA & ".dbo.Movimento"
                    SULIB.glbSQL = SULIB.glbSQL & " WHERE cdDespesa = " & mvarRs("cdDespesa").Value

                    ' Only a secondary expense narrows the search to its own cdDespesaSecundaria.
                    If mvarRs("cdDespesaSecundaria").Value > 0 Then
                        SULIB.glbSQL = SULIB.glbSQL & " and cdDespesaSecundaria = " & mvarRs("cdDespesaSecundaria").Value
                    End If

                    SULIB.glbSQL = SULIB.glbSQL & " and dtMovimento >= " & funSQLAjustaData(parDtVigencia)
                    If Not supCreateRecordset(SULIB.glbSQL, Banco:=glbDatabaseMvto, BancoODBC:=glbDatabaseMvtoODBC, TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs1) Then
                        GoTo LbFim
                    End If

                    ' A movement on or after the vigência date blocks deactivation; in import mode
                    ' the matching rows go to the critique report through
                    ' funInsereRegistrosCategoriaEconomicaRelatorioCritica instead.
                    If Not IsNull(mvarRs1("dtMovimento").Value) Then
                        'Mostrar critica (despesa já confirmada/utilizada)
                        If Not parImportaDadosCadastrais_Orcamento Then
                            If parModuloChamada = enuFerramentaChamadora.enuPPA Then
                                If Trim(parDsMensagem) <> "" Then
                                    parDsMensagem = parDsMensagem & vbNewLine
                                End If
                                parDsMensagem = parDsMensagem & "Existe Movimento em " & VB6Methods.Format6(mvarRs1("dtMovimento").Value, "DD/MM/YYYY") & " para esta Natureza da Despesa "
                                parDsMensagem = parDsMensagem & parCatEconomica & " no exercício " & CStr(mvarAno + 2000) & ", não poderá ser desativada."
                                GoTo LbContinue
                            Else
                                parDsMensagem = "Existe Movimento em " & VB6Methods.Format6(mvarRs1("dtMovimento").Value, "DD/MM/YYYY") & " para esta Natureza da Despesa " & parCatEconomica & " no exercício " & CStr(mvarAno + 2000) & ", não poderá ser desativada."
                                mvarRs1.Close()
                                mvarRs.Close()
                                GoTo LbFim
                            End If
                        Else
                            If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(pNomeTabela:="Despesa", pCriterioRelacaoCat:=mvarCriterioRelacaoCat, parCdUG:=parCdUG, parcdDespesa:=0, parIDNaturezaDespesa:=idNaturezaDespesa, parAno:=mvarAno) Then
                                GoTo LbFim
                            Else
                                parDsMensagem = "Inseriu OK"
                            End If
                        End If

                    End If
' A PPA caller jumps here to close the movement recordset and move on to the next expense.
LbContinue:
                    mvarRs1.Close()
                    mvarRs.MoveNext()
                Loop
LbContinue1:

                mvarRs.Close()

                ' RELCATEGORIAITENS, RELDESPESAELEMENTO and RELEVOLUCAORECEITADESPESA are checked
                ' the same way: PPA callers accumulate the message and continue, other callers
                ' stop with False, and import mode writes to the critique report.
                SULIB.glbSQL = "SELECT TOP 1 cdCategoriaNivel1 FROM RELCATEGORIAITENS"
                SULIB.glbSQL = SULIB.glbSQL & " WHERE " & mvarCriterioRelacaoCat
                If Not supCreateRecordset(SULIB.glbSQL, Banco:=glbDataBaseLOA(mvarAno), BancoODBC:=glbDataBaseLOAODBC(mvarAno), TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs) Then
                    GoTo LbFim
                Else
                    If mvarRs.RecordCount > 0 Then
                        If Not parImportaDadosCadastrais_Orcamento Then
                            If parModuloChamada = enuFerramentaChamadora.enuPPA Then
                                If Trim(parDsMensagem) <> "" Then
                                    parDsMensagem = parDsMensagem & vbNewLine
                                End If
                                parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica & " na Relação de Itens de Empenho por Credor do CP, no Exercício " & CStr(mvarAno + 2000) & ". " & vbNewLine & "Portanto este registro não poderá ser excluído/desativado."
                                GoTo LbContinue2
                            Else
                                parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica & " na Relação de Itens de Empenho por Credor do CP, no Exercício " & CStr(mvarAno + 2000) & ". " & vbNewLine & "Portanto este registro não poderá ser excluído/desativado."
                                mvarRs.Close()
                                GoTo LbFim
                            End If
                        Else
                            If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(pNomeTabela:="RELCATEGORIAITENS", pCriterioRelacaoCat:=mvarCriterioRelacaoCat, parCdUG:=parCdUG, parcdDespesa:=0, parIDNaturezaDespesa:=idNaturezaDespesa, parAno:=mvarAno) Then
                                GoTo LbFim
                            Else
                                parDsMensagem = "Inseriu OK"
                            End If
                        End If
                    End If
                End If
LbContinue2:
                mvarRs.Close()

                SULIB.glbSQL = "SELECT TOP 1 cdCategoriaNivel1 FROM RELDESPESAELEMENTO"
                SULIB.glbSQL = SULIB.glbSQL & " WHERE " & mvarCriterioRelacaoCat
                If Not supCreateRecordset(SULIB.glbSQL, Banco:=glbDataBaseLOA(mvarAno), BancoODBC:=glbDataBaseLOAODBC(mvarAno), TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs) Then
                    GoTo LbFim
                Else
                    If mvarRs.RecordCount > 0 Then
                        If Not parImportaDadosCadastrais_Orcamento Then
                            If parModuloChamada = enuFerramentaChamadora.enuPPA Then
                                If Trim(parDsMensagem) <> "" Then
                                    parDsMensagem = parDsMensagem & vbNewLine
                                End If
                                parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica & " no Demonstrativo da Despesa por Elemento do CP, no Exercício " & CStr(mvarAno + 2000) & ". " & vbNewLine & "Portanto este registro não poderá ser excluído/desativado."
                                GoTo LbContinue3
                            Else
                                parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica & " no Demonstrativo da Despesa por Elemento do CP, no Exercício " & CStr(mvarAno + 2000) & ". " & vbNewLine & "Portanto este registro não poderá ser excluído/desativado."
                                mvarRs.Close()
                                GoTo LbFim
                            End If
                        Else
                            If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(pNomeTabela:="RELDESPESAELEMENTO", pCriterioRelacaoCat:=mvarCriterioRelacaoCat, parCdUG:=parCdUG, parcdDespesa:=0, parIDNaturezaDespesa:=idNaturezaDespesa, parAno:=mvarAno) Then
                                GoTo LbFim
                            Else
                                parDsMensagem = "Inseriu OK"
                            End If
                        End If
                    End If
                End If
LbContinue3:

                mvarRs.Close()

                mvarContinuar = True
                mvarIndice = 8

                Do While mvarContinuar And mvarIndice > 4

                    If funRetornaNivel(parCatEconomica, mvarIndice) <> 0 Then
                        mvarContinuar = False
                    End If

                    mvarIndice = mvarIndice - 1
                Loop

                ' Leaves mvarContinuar True only when levels 8 down to 3 all return 0, that is,
                ' when the code goes no deeper than level 2.
                mvarContinuar = True
                mvarIndice = 8

                Do While mvarContinuar And mvarIndice > 2

                    If funRetornaNivel(parCatEconomica, mvarIndice) <> 0 Then
                        mvarContinuar = False
                    End If

                    mvarIndice = mvarIndice - 1
                Loop

                If mvarContinuar Then

                    ' For such codes, an evolution row matching levels 1 and 2 with a nonzero
                    ' idNaturezaDespesa blocks the nature.
                    SULIB.glbSQL = "SELECT TOP 1 vlEvolucao FROM RELEVOLUCAORECEITADESPESA "
                    SULIB.glbSQL = SULIB.glbSQL & "WHERE cdCategoriaNivel1 = " & funRetornaNivel(parCatEconomica, 1)
                    SULIB.glbSQL = SULIB.glbSQL & " AND  cdCategoriaNivel2 = " & funRetornaNivel(parCatEconomica, 2)
                    SULIB.glbSQL = SULIB.glbSQL & " AND idNaturezaDespesa <> 0"
                    If Not supCreateRecordset(SULIB.glbSQL, Banco:=glbDataBaseLOA(mvarAno), BancoODBC:=glbDataBaseLOAODBC(mvarAno), TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs) Then
                        GoTo LbFim
                    Else
                        If mvarRs.RecordCount > 0 Then
                            If Not parImportaDadosCadastrais_Orcamento Then
                                If parModuloChamada = enuFerramentaChamadora.enuPPA Then
                                    If Trim(parDsMensagem) <> "" Then
                                        parDsMensagem = parDsMensagem & vbNewLine
                                    End If
                                    parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica & " na Tabela de Evolução da Despesa/Despesa do PL, no Exercício " & CStr(mvarAno + 2000) & ". " & vbNewLine & "Portanto este registro não poderá ser excluído/desativado."
                                    GoTo LbContinue4
                                Else
                                    parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica & " na Tabela de Evolução da Despesa/Despesa do PL, no Exercício " & CStr(mvarAno + 2000) & ". " & vbNewLine & "Portanto este registro não poderá ser excluído/desativado."
                                    mvarRs.Close()
                                    GoTo LbFim
                                End If
                            Else
                                If Not funInsereRegistrosCategoriaEconomicaRelatorioCritica(pNomeTabela:="RELEVOLUCAORECEITADESPESA", pCriterioRelacaoCat:=mvarCriterioRelacaoCat, parCdUG:=parCdUG, parcdDespesa:=0, parIDNaturezaDespesa:=idNaturezaDespesa, parAno:=mvarAno) Then
                                    GoTo LbFim
                                Else
                                    parDsMensagem = "Inseriu OK"
                                End If
                            End If
                        End If
                    End If
LbContinue4:
                    mvarRs.Close()
                End If

            End If
        Next mvarAno

        funFechaBancoDadosSQL_LOA()

        ' Looks for up to five active accounting references whose nature element value is this id.
        ' Their vigência must start on or after parDtVigencia, and must fall before
        ' mvarVigenciaFinalPPA when a later occurrence set that bound.
        SULIB.glbSQL = "SELECT DISTINCT TOP 5 PPAContabilizacaoReferencia.idContabilizacaoReferencia, PPAContabilizacaoReferencia.dtVigencia"
        SULIB.glbSQL = SULIB.glbSQL & "  FROM PPAContabilizacaoReferencia, PPAContabilizacaoReferenciaItens"
        SULIB.glbSQL = SULIB.glbSQL & " Where PPAContabilizacaoReferencia.idContabilizacaoReferencia = PPAContabilizacaoReferenciaItens.idContabilizacaoReferencia"
        SULIB.glbSQL = SULIB.glbSQL & "   AND PPAContabilizacaoReferencia.dtVigencia = PPAContabilizacaoReferenciaItens.dtVigencia"
        SULIB.glbSQL = SULIB.glbSQL & "   AND PPAContabilizacaoReferenciaItens.idElementoComum = " & enuUtilizacaoElementoNaReferencia.enuElementoNatureza
        SULIB.glbSQL = SULIB.glbSQL & "   AND PPAContabilizacaoReferenciaItens.dsValor = " & funSQLAjustaString(idNaturezaDespesa)
        SULIB.glbSQL = SULIB.glbSQL & "   AND PPAContabilizacaoReferencia.idSituacao = " & enuTipoSituacao.enuTipoSituacao_Ativo
        SULIB.glbSQL = SULIB.glbSQL & "   AND PPAContabilizacaoReferencia.dtVigencia >= " & funSQLAjustaData(parDtVigencia)

        If mvarVigenciaFinalPPA > #12/30/1899# Then
            SULIB.glbSQL = SULIB.glbSQL & "   AND PPAContabilizacaoReferencia.dtVigencia < " & funSQLAjustaData(mvarVigenciaFinalPPA)
        End If

        If Not supCreateRecordset(SULIB.glbSQL, Banco:=glbDataBasePA, BancoODBC:=glbDataBasePAODBC, TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs) Then
            GoTo LbFim
        End If

        ' PPA callers get the references (code and vigência, one per line) appended and move on;
        ' other callers get the same list and False; import mode only sets "Inseriu OK".
        If Not mvarRs.EOF Then
            If Not parImportaDadosCadastrais_Orcamento Then

                If parModuloChamada = enuFerramentaChamadora.enuPPA Then

                    If Trim(parDsMensagem) <> "" Then
                        parDsMensagem = parDsMensagem & vbNewLine
                    End If

                    parDsMensagem = parDsMensagem & "Existem registros para esta Natureza " & parCatEconomica & " nos seguintes Cadastros de Contabilização por Referência: "

                    While Not mvarRs.EOF
                        parDsMensagem = parDsMensagem & vbNewLine & "  Código: " & mvarRs("idContabilizacaoReferencia").Value & " - Vigência: " & VB6Methods.Format6(mvarRs("dtVigencia").Value, "dd/mm/yyyy")
                        mvarRs.MoveNext()
                    End While

                    parDsMensagem = parDsMensagem & vbNewLine & "Este registro não poderá ser excluído/desativado."
                    GoTo LbContinue5

                Else
                    parDsMensagem = "Existem registros para esta Natureza " & parCatEconomica & " nos seguintes Cadastros de Contabilização por Referência: "

                    While Not mvarRs.EOF
                        parDsMensagem = parDsMensagem & vbNewLine & "  Código: " & mvarRs("idContabilizacaoReferencia").Value & " - Vigência: " & VB6Methods.Format6(mvarRs("dtVigencia").Value, "dd/mm/yyyy")
                        mvarRs.MoveNext()
                    End While

                    parDsMensagem = parDsMensagem & vbNewLine & "Este registro não poderá ser excluído/desativado."

                End If
                mvarRs.Close()
                GoTo LbFim
            Else
                parDsMensagem = "Inseriu OK"


            End If
        End If
LbContinue5:

        ' Final verdict. A PPA caller with any non-blank message, even "Inseriu OK", gets False
        ' with the accumulated text. Otherwise stashed PPA or LDO findings become the message and
        ' the result is False, and True is returned only when neither check failed.
        If parModuloChamada = enuFerramentaChamadora.enuPPA And Trim(parDsMensagem) <> "" Then
        Else
            If bMsgPPA Or bMsgLDO Then
                parDsMensagem = mvarDsMensagemPPA & mvarDsMensagemLDO
            Else
                fugVerificarExclusaoNaturezaDespesa = True
            End If
        End If

LbFim:

    End Function
    ''' <summary>
    ''' Lists where a nature carries values in one PPA or one LDO. For a PPA the key is
    ''' cdChavePrimaria, joined to the PPA table for its period and description; for an LDO the key
    ''' is the exercise year. The nature needs an active occurrence in or before the vigência year.
    ''' Rows are grouped by key and nrVersao, and the text gives a heading per key followed by one "
    ''' - Alteração Legal: n" line per version.
    ''' </summary>
    Private Function funValidaNaturezaDespesaPPALDO(parTipo As Short,
    parIDNaturezaDespesa As Integer,
    parChavePrimaria As Short,
    parDtVigencia As Date,
    parTabela As String,
    parCondicao As String,
    ByRef parLocSQL As String,
    Optional parEhExclusao As Boolean = False) As String

        Dim mvarSQLPPALDO As String = ""
        Dim mvarNomeView As String = ""
        Dim mvarMsgPPALDO As String = ""
        Dim mvarPesquisar As String = ""
        Dim mvarRs As DAORecordset
        Dim mvarCdCampo As String = ""

        funValidaNaturezaDespesaPPALDO = ""

        ' Outside exclusion, a view created by funCriaViewsPPA or funCriaViewsLDO for this key and
        ' date is appended to parTabela; when excluding, mvarNomeView stays blank and the named
        ' table is read directly. The view is dropped at Trata_Erro.
        If parTipo = TP_PPA Then
            If Not parEhExclusao Then
                mvarNomeView = modFuncoes.funCriaViewsPPA(parChavePrimaria, 0, enuPosicaoDados.enuPosicaoAtualizada, VB6Methods.CDate6(parDtVigencia))
            End If
            mvarCdCampo = "P.CdChavePrimaria"
        Else
            If Not parEhExclusao Then
                mvarNomeView = modFuncoes.funCriaViewsLDO(parChavePrimaria, 0, enuPosicaoDados.enuPosicaoAtualizada, VB6Methods.CDate6(parDtVigencia))
            End If
            mvarCdCampo = "P.DTAnoExercicio"
        End If

        On Error GoTo Trata_Erro

        mvarPesquisar = ""

        'Verificar no PPA
        'Grupo Alteração
        mvarSQLPPALDO = "SELECT "
        mvarSQLPPALDO = mvarSQLPPALDO & mvarCdCampo & " cdCampo"

        'Tratamento de versão

        If parTipo = TP_PPA Then
            mvarSQLPPALDO = mvarSQLPPALDO & "    , v.dtInicioPPA"
            mvarSQLPPALDO = mvarSQLPPALDO & "    , v.dtFinalPPA"
            mvarSQLPPALDO = mvarSQLPPALDO & "    , v.dsPPA"
        End If

        mvarSQLPPALDO = mvarSQLPPALDO & "    , P.nrVersao"
        mvarSQLPPALDO = mvarSQLPPALDO & "  FROM " & parTabela & mvarNomeView & " P"
        mvarSQLPPALDO = mvarSQLPPALDO & "  INNER JOIN PPANaturezaDespesaOcorrencia PCAT ON"
        mvarSQLPPALDO = mvarSQLPPALDO & "       PCAT.idNaturezaDespesa = P.idNaturezaDespesa"
        mvarSQLPPALDO = mvarSQLPPALDO & "   AND PCAT.idSituacao = 0"
        mvarSQLPPALDO = mvarSQLPPALDO & "   AND YEAR(PCAT.dtAlteracao) <= " & Year(parDtVigencia)

        If parTipo = TP_PPA Then
            mvarSQLPPALDO = mvarSQLPPALDO & "  INNER JOIN PPA V ON P.cdChavePrimaria = V.cdChavePrimaria"
            mvarSQLPPALDO = mvarSQLPPALDO & "  WHERE V.cdChavePrimaria = " & parChavePrimaria
        Else
            mvarSQLPPALDO = mvarSQLPPALDO & "  WHERE P.dtAnoExercicio = " & parChavePrimaria
        End If
        mvarSQLPPALDO = mvarSQLPPALDO & "    AND P.idNaturezaDespesa = " & parIDNaturezaDespesa
        ' Rows with idOperacao 'E' are left out, and parCondicao supplies the year and value test
        ' chosen by funValidaNaturezaDespesa.
        mvarSQLPPALDO = mvarSQLPPALDO & "    AND P.idOperacao <> 'E'"
        mvarSQLPPALDO = mvarSQLPPALDO & "    AND " & parCondicao

        ' Tratamento de versão
        mvarSQLPPALDO = mvarSQLPPALDO & "  GROUP BY "
        ' inclui na clausula group by por causa do parametro de versão 
        ' caso na versão 5 não possua nenhum dos itens existentes na versão 6 a Natureza da Despesa ficava com valor 0, porém nenhuma utilização na versão 5 
        ' A solução teria sido para qdo a pessoa exluisse a Natureza da Despesa ela não podia exluir.
        ' Caso estivesse em uso em alguma utilização do PPA, como nova versão não existia a utilização, o item não foi identificado, gerando erro.

        mvarSQLPPALDO = mvarSQLPPALDO & mvarCdCampo
        mvarSQLPPALDO = mvarSQLPPALDO & "    , P.nrVersao"

        If parTipo = TP_PPA Then
            mvarSQLPPALDO = mvarSQLPPALDO & "    ,v.dtInicioPPA"
            mvarSQLPPALDO = mvarSQLPPALDO & "    , v.dtFinalPPA"
            mvarSQLPPALDO = mvarSQLPPALDO & "    , v.dsPPA"
        End If
        ' fim Tratamento de versão

        If Not supCreateRecordset(mvarSQLPPALDO, Banco:=glbDataBasePA, BancoODBC:=glbDataBasePAODBC, TipoRecordset:=TipoRecordset.enuRecOpenForwardOnly, plataforma:=glbPlataforma, Recordset:=mvarRs) Then
            Exit Function
        End If

        '=============================================================================

        parLocSQL = mvarSQLPPALDO

        '=============================================================================

        mvarMsgPPALDO = ""

        If Not mvarRs.EOF Then

            ' Headings are compared only with the previous row. Example for a PPA: rows (10, "PPA
            ' A", 1) and (10, "PPA A", 2) give "10 - PPA A", then " - Alteração Legal: 1" and " -
            ' Alteração Legal: 2", each on its own line.
            Do Until mvarRs.EOF

                If parTipo = TP_PPA Then

                    If mvarMsgPPALDO <> mvarRs("dsPPA").Value Then
                        mvarPesquisar = mvarPesquisar & CStr(mvarRs("cdCampo").Value) & " - " + mvarRs("dsPPA").Value & vbNewLine & " - Alteração Legal: " & mvarRs("nrVersao").Value & vbNewLine
                    Else
                        mvarPesquisar = mvarPesquisar & " - Alteração Legal: " & mvarRs("nrVersao").Value & vbNewLine
                    End If

                Else

                    If mvarMsgPPALDO <> CStr(mvarRs("cdCampo").Value) Then ' condição anteriormente feita pro ppa (v.dsPPa)
                        mvarPesquisar = mvarPesquisar & CStr(mvarRs("cdCampo").Value) & vbNewLine & " - Alteração Legal: " & mvarRs("nrVersao").Value + vbNewLine
                    Else
                        mvarPesquisar = mvarPesquisar & " - Alteração Legal: " & mvarRs("nrVersao").Value + vbNewLine
                    End If

                End If

                If parTipo = TP_PPA Then
                    mvarMsgPPALDO = mvarRs("dsPPA").Value
                Else
                    mvarMsgPPALDO = mvarRs("cdCampo").Value
                End If
                mvarRs.MoveNext()
            Loop

        End If

        funValidaNaturezaDespesaPPALDO = mvarPesquisar

' Reached after a normal finish as well as on error, so the view is dropped on both paths.
Trata_Erro:

        If parTipo = TP_PPA Then
            modFuncoes.subExcluiViewsPPA(mvarNomeView)
        Else
            modFuncoes.subExcluiViewsLDO(mvarNomeView)
        End If

    End Function

    ''' <summary>
    ''' Runs funValidaNaturezaDespesaPPALDO for each key in parCdChaveppa and appends the listings
    ''' to the ByRef parMensagem, keeping whatever the caller already put there. Exclusion reads the
    ''' PPAValor or LDOValor table directly; otherwise the Query view of it is read. Returns True
    ''' when nothing was listed or funRelatorioCritica accepts the findings, and False otherwise.
    ''' </summary>
    Private Function funValidaNaturezaDespesa(parCdChaveppa As clsContainer,
                                            parIDNaturezaDespesa As Integer,
                                            parDtVigencia As Date,
                                            parValidacao As enuValidaCategoria,
                                            parImportaDadosCadastrais_Orcamento As Boolean,
                                            parModuloChamada As Short,
                                            ByRef parDsMensagem As String,
                                            ByRef parMensagem As String,
                                            parMsgPPA As String,
                                            parCdUG As Short,
                                            parAno As Short,
                                         ByRef parSQL As String,
                                   Optional parEhExclusao As Boolean = False) As Boolean

        Dim mvarTabelaPPH As String = ""
        Dim mvarTabelaPPH2 As String = ""
        Dim mvarCriterioValor As String = ""
        Dim mvarTipoLei As Short

        funValidaNaturezaDespesa = False

        ' Inserido teste Pois quando o PL é chamado pela integração FJ, a chamada passa o tipo no parAno e não o ano da LOA
        ' A mudança está explicada no parâmetro parAno para a chamada da função
        Select Case parValidacao
            Case enuValidaCategoria.enuPPAValor
                mvarTabelaPPH = "PPAValor"

                If parEhExclusao Then
                    mvarTabelaPPH2 = mvarTabelaPPH
                Else
                    mvarTabelaPPH2 = "QueryPPAValor"
                End If

                mvarTipoLei = TP_PPA
            Case enuValidaCategoria.enuLDOValor
                mvarTabelaPPH = "LDOValor"

                If parEhExclusao Then
                    mvarTabelaPPH2 = mvarTabelaPPH
                Else
                    mvarTabelaPPH2 = "QueryLDOValor"
                End If

                mvarTipoLei = TP_LDO
        End Select

        ' Example: parDtVigencia in 2024 gives "dtAnoExercicio >= 2024 AND VALOR > 0", so only
        ' current and later exercises with a positive value count.
        mvarCriterioValor = "dtAnoExercicio >= " & Year(parDtVigencia) & " AND VALOR > 0"

        ' Rewinds the container so every key is visited even if the container was read before.
        parCdChaveppa.MoveFirst()
        While Not parCdChaveppa.EOF

            parMensagem = parMensagem & funValidaNaturezaDespesaPPALDO(parTipo:=mvarTipoLei,
                                                                       parIDNaturezaDespesa:=parIDNaturezaDespesa,
                                                                       parChavePrimaria:=parCdChaveppa.FieldByName("CdCampo").AsInteger,
                                                                       parDtVigencia:=parDtVigencia,
                                                                       parTabela:=mvarTabelaPPH2,
                                                                       parCondicao:=mvarCriterioValor,
                                                                       parLocSQL:=parSQL,
                                                                       parEhExclusao:=parEhExclusao)

            parCdChaveppa.MoveNext()
        End While

        ' OrElse skips funRelatorioCritica when no listing was built, which makes an empty result
        ' an immediate success.
        If parMensagem = "" OrElse funRelatorioCritica(parImportaDadosCadastrais_Orcamento,
                                                       parModuloChamada,
                                                       parDsMensagem,
                                                       parMensagem,
                                                       parMsgPPA,
                                                       mvarTabelaPPH,
                                                       parCdUG,
                                                       "",
                                                       parAno,
                                                       parSQL,
                                                       0,
                                                       parIDNaturezaDespesa) Then

            Return True

        End If

    End Function

    ''' <summary>
    ''' Fills the globals that supConsultaTabela2 is called with afterwards, then opens the generic
    ''' lookup over the group table, returning dtAlteracao as the chosen value. parWhere is inserted
    ''' as raw SQL after WHERE.
    ''' </summary>
    Public Sub sugConsultaGrupoNaturezaDespesa(parWhere As String, parCampos As String, parNomeColunas As String, parTamanhoColunas As String)

        glbConnect = glbDataBasePAODBC.Connect
        glbNomeTabela = "PPANaturezaDespesaGrupos"
        glbCampo = parCampos
        glbRetorno = "dtAlteracao"
        glbTituloConsulta = "Consulta Grupos da Natureza da Despesa"

        ' iif turns idSituacao 0 into 'Ativado' and any other value into 'Desativado', and the
        ' GROUP BY below collapses the group rows into one per date and situation.
        glbSQL = "SELECT dtAlteracao as DtAlteracao, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao "
        glbSQL = glbSQL & "from PPANaturezaDespesaGrupos "

        If Trim(parWhere) <> "" Then
            glbSQL = glbSQL & " WHERE  " & parWhere
        End If

        glbSQL = glbSQL & " Group by dtAlteracao, idSituacao"
        glbSQL = glbSQL & " order by dtAlteracao"

        glbNomeColunas = parNomeColunas
        glbTamanhoColunas = parTamanhoColunas

        supConsultaTabela2(String.Empty, glbSQL)

    End Sub

    ''' <summary>
    ''' Splits the list from fugRetornaNaturezaDespesaGrupo and stops at the first id equal to
    ''' parIDNaturezaDespesa; the "-1" returned for an empty group never equals a positive id, so
    ''' the result is then False.
    ''' </summary>
    Public Function fugNaturezaDespesaPertenceGrupo(parGrupoAssunto As Integer, parIDNaturezaDespesa As Integer, parDtVigencia As Date) As Boolean
        '
        For Each wNatDesp As Object In VB6Methods.Split6(fugRetornaNaturezaDespesaGrupo(parGrupoAssunto, parDtVigencia), ",")
            fugNaturezaDespesaPertenceGrupo = (Val(wNatDesp) = parIDNaturezaDespesa)
            If fugNaturezaDespesaPertenceGrupo Then Exit For
        Next wNatDesp
        '
    End Function

    ''' <summary>
    ''' Returns the comma-joined ids of natures in the active expense group whose code is
    ''' parGrupoAssunto. It uses the newest group version on or before parDtVigencia within the
    ''' vigência in force then, and each nature must have an occurrence by that date, whatever its
    ''' situation. "-1" replaces an empty result, so the string can go into an IN list and match no
    ''' positive id.
    ''' </summary>
    Public Function fugRetornaNaturezaDespesaGrupo(parGrupoAssunto As Integer, parDtVigencia As Date) As String
        Dim mvarSQL As String
        Dim mvarCont As New clsContainer

        mvarSQL = "SELECT PPAGC.idNaturezaDespesa"
        mvarSQL = mvarSQL & "  FROM PPANaturezaDespesaGrupos PPG,"
        mvarSQL = mvarSQL & "       PPAGrupoAssunto PPGA,"
        mvarSQL = mvarSQL & "       PPANaturezaDespesaGruposDesp PPAGC,"
        mvarSQL = mvarSQL & "       PPANaturezaDespesaOcorrencia PPACO"
        mvarSQL = mvarSQL & " WHERE PPGA.idGrupoAssunto = PPG.idGrupoAssunto"
        mvarSQL = mvarSQL & "   AND PPAGC.idNaturezaDespesaGrupos = PPG.idNaturezaDespesaGrupos"
        mvarSQL = mvarSQL & "   AND PPG.idNaturezaDespesaVigencia = " & fugBuscaVigenciaNaturezaDespesa(parDtVigencia)
        mvarSQL = mvarSQL & "   AND PPGA.idTipoGrupoAssunto = " & enuTipoCategoria.despesa
        mvarSQL = mvarSQL & "   AND PPACO.idNaturezaDespesa = PPAGC.idNaturezaDespesa"
        mvarSQL = mvarSQL & "   AND PPG.idSituacao = " & enuSituacaoGrupo.GRUPO_ATIVADO
        mvarSQL = mvarSQL & "   AND PPGA.cdGrupoAssunto = " & parGrupoAssunto
        mvarSQL = mvarSQL & "   AND PPG.dtAlteracao = (SELECT MAX(dtAlteracao)"
        mvarSQL = mvarSQL & "                            FROM PPANaturezaDespesaGrupos PCG"
        mvarSQL = mvarSQL & "                           WHERE PCG.idNaturezaDespesaVigencia = PPG.idNaturezaDespesaVigencia"
        mvarSQL = mvarSQL & "                             AND PCG.idGrupoAssunto = PPG.idGrupoAssunto"
        mvarSQL = mvarSQL & "                             AND PCG.dtAlteracao <= " & funSQLAjustaData(parDtVigencia) & ")"
        mvarSQL = mvarSQL & "   AND PPACO.dtAlteracao = (SELECT MAX(dtAlteracao)"
        mvarSQL = mvarSQL & "                              FROM PPANaturezaDespesaOcorrencia PCO"
        mvarSQL = mvarSQL & "                             Where PCO.idNaturezaDespesa = PPACO.idNaturezaDespesa"
        mvarSQL = mvarSQL & "                               AND PCO.dtAlteracao <= " & funSQLAjustaData(parDtVigencia) & ")"

        CarregaSQL_PA(parSQL:=mvarSQL, parContainer:=mvarCont)

        fugRetornaNaturezaDespesaGrupo = mvarCont.FieldByName("idNaturezaDespesa").Join(",")
        If fugRetornaNaturezaDespesaGrupo = "" Then fugRetornaNaturezaDespesaGrupo = "-1"
        'Não rodar esse grupo!!!

        mvarCont = Nothing

    End Function

    ''' <summary>
    ''' Reverse lookup: the distinct codes of active expense subject groups that contain any id in
    ''' parNaturezaDespesa, which is a comma-separated id list placed into IN (...) as is. An empty
    ''' result returns parValorVazio.
    ''' </summary>
    Public Function fugRetornaGrupoAssuntoNaturezaDespesa(parNaturezaDespesa As String, parDtVigencia As Date, Optional parValorVazio As String = "") As String
        Dim mvarSQL As String
        Dim mvarCont As New clsContainer

        mvarSQL = "SELECT DISTINCT PPGA.cdGrupoAssunto"
        mvarSQL = mvarSQL & "  FROM PPANaturezaDespesaGrupos PPG,"
        mvarSQL = mvarSQL & "       PPAGrupoAssunto PPGA,"
        mvarSQL = mvarSQL & "       PPANaturezaDespesaGruposDesp PPAGC"
        mvarSQL = mvarSQL & " WHERE PPGA.idGrupoAssunto = PPG.idGrupoAssunto"
        mvarSQL = mvarSQL & "   AND PPAGC.idNaturezaDespesaGrupos = PPG.idNaturezaDespesaGrupos"
        mvarSQL = mvarSQL & "   AND PPG.idNaturezaDespesaVigencia = " & fugBuscaVigenciaNaturezaDespesa(parDtVigencia)
        mvarSQL = mvarSQL & "   AND PPGA.idTipoGrupoAssunto = " & enuTipoCategoria.despesa
        mvarSQL = mvarSQL & "   AND PPAGC.idNaturezaDespesa in (" & parNaturezaDespesa & ")"
        mvarSQL = mvarSQL & "   AND PPG.idSituacao = " & enuSituacaoGrupo.GRUPO_ATIVADO
        mvarSQL = mvarSQL & "   AND PPG.dtAlteracao = (SELECT MAX(dtAlteracao)"
        mvarSQL = mvarSQL & "                            FROM PPANaturezaDespesaGrupos PCG"
        mvarSQL = mvarSQL & "                           WHERE PCG.idNaturezaDespesaVigencia = PPG.idNaturezaDespesaVigencia"
        mvarSQL = mvarSQL & "                             AND PCG.idGrupoAssunto = PPG.idGrupoAssunto"
        mvarSQL = mvarSQL & "                             AND PCG.dtAlteracao <= " & funSQLAjustaData(parDtVigencia) & ")"

        CarregaSQL_PA(parSQL:=mvarSQL, parContainer:=mvarCont)

        fugRetornaGrupoAssuntoNaturezaDespesa = mvarCont.FieldByName("cdGrupoAssunto").Join(",")
        If fugRetornaGrupoAssuntoNaturezaDespesa = "" Then fugRetornaGrupoAssuntoNaturezaDespesa = parValorVazio

        mvarCont = Nothing

    End Function

    ''' <summary>
    ''' True as soon as one nature belongs to the vigência.
    ''' </summary>
    Public Function fugExisteRegistrosVigenciaNaturezaDespesa(paridNaturezaDespesaVigencia As Integer) As Boolean
        Dim mvarContainer As New clsContainer
        Dim mvarSQL As String

        mvarSQL = "SELECT TOP 1 idNaturezaDespesa FROM PPANaturezaDespesa WHERE idNaturezaDespesaVigencia = " & paridNaturezaDespesaVigencia
        fugExisteRegistrosVigenciaNaturezaDespesa = False

        CarregaSQL_PA(parSQL:=mvarSQL, parContainer:=mvarContainer)
        If Not mvarContainer.EOF Then fugExisteRegistrosVigenciaNaturezaDespesa = True

        mvarContainer = Nothing

    End Function

    ''' <summary>
    ''' Treats a nature as deactivated at parDtReferencia (default 31 December of glbExercicio)
    ''' when, after its vigência and id are loaded, no occurrence loads for that date. An error
    ''' shows a message box and leaves the result False.
    ''' </summary>
    Public Function fugRetornaNaturezaDespesaDesativada(parIDNaturezaDespesa As Integer, Optional parDtReferencia As String = "") As Boolean
        Dim mvarCatEconomica As clsNaturezaDespesa
        Dim mvarRecordSet As New clsObjBancoDados
        '
        Try
            '
            If parDtReferencia = "" Then
                parDtReferencia = "31/12/" & glbExercicio
            End If
            '
            fugRetornaNaturezaDespesaDesativada = False

            mvarCatEconomica = New clsNaturezaDespesa

            mvarRecordSet.Inicializar(mvarCatEconomica, enuBancoFinanceira.PPA)

            mvarCatEconomica.CarregaVigenciaNatureza(parDtReferencia)
            mvarCatEconomica.CarregaId(parIDNaturezaDespesa)
            mvarCatEconomica.CarregaOcorrenciaData(parDtReferencia)

            fugRetornaNaturezaDespesaDesativada = (mvarCatEconomica.OcorrenciaObjBD.Dados.Count = 0)


            mvarRecordSet = Nothing
            mvarCatEconomica = Nothing
            '
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        End Try
        '
    End Function

    ''' <summary>
    ''' Returns the comma-joined ids PPAHierarquiaNaturezaDespesa lists under parIdNaturezaPai;
    ''' parIgnoraNaturezaPai excludes the parent's own id. Returns "-1" when the load fails or
    ''' nothing is found, which keeps callers' IN (...) lists well-formed.
    ''' </summary>
    Public Function fugRetornaNaturezaDespesaFilha(parIdNaturezaPai As Integer,
                                          Optional parIgnoraNaturezaPai As Boolean = False) As String
        Dim mvarSQL As String
        Dim mvarContainer As New clsContainer
        Dim mvarID As String

        mvarSQL = "SELECT idNaturezaDespesa" &
                  "  FROM PPAHierarquiaNaturezaDespesa" &
                  " WHERE idNaturezaDespesaPai = " & parIdNaturezaPai
        mvarID = ""
        fugRetornaNaturezaDespesaFilha = "-1"

        If parIgnoraNaturezaPai Then
            mvarSQL = mvarSQL & " AND idNaturezaDespesa <> " & parIdNaturezaPai
        End If

        If mvarContainer.LoadFromSQL(mvarSQL,
            pDatabase:=glbDataBasePAODBC,
            pTrace:=False) Then

            mvarID = mvarContainer.FieldByName("idNaturezaDespesa").Join(",")

            If mvarID <> "" Then fugRetornaNaturezaDespesaFilha = mvarID

        End If

        mvarContainer = Nothing

    End Function

    ''' <summary>
    ''' Both codes are looked up across all vigências; the result is True when the hierarchy links a
    ''' nature with the parent code to one with the child code.
    ''' </summary>
    Public Function fugVerificaSeNaturezaFilha(parcdNaturezaDespesaPai As String,
                                               parcdNaturezaDespesaFilha As String) As Boolean


        Dim mvarSQL As String

        mvarSQL = "SELECT 1 FROM PPANaturezaDespesa NaturezaPai"
        mvarSQL = mvarSQL & "  INNER JOIN PPANaturezaDespesa NaturezaFilho ON (NaturezaFilho.cdNaturezaDespesa = " & funSQLAjustaString_SQLSemConversao(parcdNaturezaDespesaFilha) & ")"
        mvarSQL = mvarSQL & "  INNER JOIN PPAHierarquiaNaturezaDespesa Hierarquia ON (Hierarquia.idNaturezaDespesaPai = NaturezaPai.idNaturezaDespesa AND"
        mvarSQL = mvarSQL & "                                                         Hierarquia.idNaturezaDespesa    = NaturezaFilho.idNaturezaDespesa)"
        mvarSQL = mvarSQL & "  WHERE NaturezaPai.cdNaturezaDespesa = " & funSQLAjustaString_SQLSemConversao(parcdNaturezaDespesaPai)

        fugVerificaSeNaturezaFilha = supExisteSQL(mvarSQL, pDatabase:=glbDataBasePAODBC)

    End Function


    ''' <summary>
    ''' Checks whether any nature listed under the parent in the hierarchy, excluding the parent
    ''' itself, appears in DATAVIEW_NATUREZA_DESPESA of the movement database. An empty list becomes
    ''' IN (-1), and a failed load leaves the result False.
    ''' </summary>
    Public Function FugExisteNaturezaDespesaFilha(parIdNaturezaPai As Integer) As Boolean
        Dim mvarSQL As String
        Dim mvarContainer As New clsContainer

        mvarSQL = "SELECT TOP 1 1 " &
                  "  FROM DATAVIEW_NATUREZA_DESPESA " &
                  " WHERE idNaturezaDespesa IN (" & fugRetornaNaturezaDespesaFilha(parIdNaturezaPai:=parIdNaturezaPai,
                                                                                   parIgnoraNaturezaPai:=True) & ")"

        If mvarContainer.LoadFromSQL(mvarSQL,
                                     pDatabase:=glbDatabaseMvtoODBC,
                                     pTrace:=False) Then

            FugExisteNaturezaDespesaFilha = Not mvarContainer.EOF

        End If

        mvarContainer = Nothing

    End Function
    ''' <summary>
    ''' Returns the description, and through parTipo the idTipo, of the first nature whose code
    ''' starts with parcdNaturezaDespesa. It uses that nature's newest occurrence on or before
    ''' parDtReferencia (default 31 December of glbExercicio). Unless parRetornaNaturezaDesativada
    ''' is set, that newest occurrence must also be active, so a nature whose latest occurrence is
    ''' deactivated yields "" rather than an older active description.
    ''' </summary>
    Public Function fugRetornaDescricaoNaturezaDespesa(parcdNaturezaDespesa As String,
                                          Optional parRetornaNaturezaDesativada As Boolean = False,
                                          Optional parDtReferencia As Date = #12/30/1899#,
                                          Optional ByRef parTipo As Short = 0) As String
        '
        Dim mvarSQL As String = ""
        '
        Dim mvarRecordSet As DAORecordset
        '
        Dim mvarDescricao As String = ""
        '
        If parDtReferencia <= #12/30/1899# Then
            parDtReferencia = VB6Methods.CDate6("31/12/" & glbExercicio)
        End If
        '
        mvarSQL = "SELECT dsNaturezaDespesa, idTipo"
        mvarSQL = mvarSQL & "  FROM PPANaturezaDespesa Despesa, PPANaturezaDespesaOcorrencia Ocorrencia"
        mvarSQL = mvarSQL & " WHERE Despesa.idNaturezaDespesa = Ocorrencia.idNaturezaDespesa"
        If parRetornaNaturezaDesativada = False Then
            mvarSQL = mvarSQL & "   AND Ocorrencia.idSituacao = " & enuSituacaoOcorrenciaNatureza.NATDESPESA_ATIVADA
        End If
        mvarSQL = mvarSQL & "   AND Ocorrencia.dtAlteracao = (SELECT MAX(dtAlteracao) "
        mvarSQL = mvarSQL & "                                   FROM PPANaturezaDespesaOcorrencia Vigencia"
        mvarSQL = mvarSQL & "                                  WHERE Vigencia.idNaturezaDespesa = Ocorrencia.idNaturezaDespesa"
        mvarSQL = mvarSQL & "                                    AND Vigencia.dtAlteracao <= " & funSQLAjustaData(parDtReferencia)
        mvarSQL = mvarSQL & "                                )"
        ' The trailing % makes this a prefix match: "3.3.90" also matches "3.3.90.30.00", and no
        ' ORDER BY fixes which match is read first.
        mvarSQL = mvarSQL & "   AND Despesa.cdNaturezaDespesa like '" & Replace(parcdNaturezaDespesa, "'", "''") & "%'"
        '
        If Not supConsultaSQL(mvarSQL, pDatabaseODBC:=glbDataBasePAODBC, pRs:=mvarRecordSet) Then
            fugRetornaDescricaoNaturezaDespesa = mvarDescricao
            Exit Function
        End If
        '
        If Not mvarRecordSet.EOF Then
            mvarDescricao = mvarRecordSet("dsNaturezaDespesa").Value
            parTipo = mvarRecordSet("idTipo").Value
        End If
        '
        mvarRecordSet.Close()
        '
        fugRetornaDescricaoNaturezaDespesa = mvarDescricao

    End Function


    ''' <summary>
    ''' Builds, without running it, a query for the greatest code among natures with
    ''' idOrigemNatureza 1 that appear as parents in the PPA database hierarchy. parWhere is
    ''' appended right after that filter, so it must start with its own " AND". The descending ORDER
    ''' BY makes TOP 1 the greatest code.
    ''' </summary>
    Public Function ObterSQLNaturezaDespesaTCE(Optional parWhere As String = "") As String
        Dim mvarSQL As String = "          SELECT TOP 1 dnd.cdNaturezaDespesa, dnd.dsNaturezaDespesa "
        mvarSQL = mvarSQL & " FROM   dataview_natureza_Despesa dnd "
        mvarSQL = mvarSQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa Hierarquia "
        mvarSQL = mvarSQL & "          ON dnd.idNaturezaDespesa = Hierarquia.idNaturezaDespesaPai "
        mvarSQL = mvarSQL & " WHERE  dnd.idOrigemNatureza = 1 "

        If parWhere <> "" Then mvarSQL = mvarSQL & parWhere

        mvarSQL = mvarSQL & " ORDER BY dnd.cdNaturezaDespesa DESC "
        ObterSQLNaturezaDespesaTCE = mvarSQL

    End Function

    ''' <summary>
    ''' Normalizes a code to the deepest mask of the newest vigência on or before parDtVigencia.
    ''' Dots are removed and zeros appended up to the mask's digit count; the mask is applied only
    ''' when parRetornaComMascara is True. Example: "3.3.90" against "9.9.99.99.99" becomes
    ''' "33900000", or that string laid into "#.#.##.##.##". When the query fails nothing is
    ''' assigned, so the String default Nothing comes back.
    ''' </summary>
    Public Function fugAjustaMascaraVigenciaNaturezaDespesa(parCdNatureza As String, parDtVigencia As Date, parRetornaComMascara As Boolean) As String
        Dim mvarSQLMascaraNivel As String = "SELECT TOP 1 Nivel.mascaraAteNivel , Nivel.NrNivel, dtReferencia"
        Dim mvarRetornaCdCat As String
        Dim mvarRs As DAORecordset
        Dim mvarTamanhoMascaraVigencia As Short
        Dim mvardsCategoria As String = ""
        Dim mvarUltNiveldsMascara As String = ""

        ' Sorting by dtReferencia and then nrNivel, both descending, makes TOP 1 the deepest level
        ' of the newest qualifying vigência.
        If supConsultaSQL(mvarSQLMascaraNivel & " FROM PPANaturezaDespesaNivel Nivel" &
                          " INNER JOIN PPANaturezaDespesaVigencia Vigencia ON (Nivel.idNaturezaDespesaVigencia = Vigencia.idNaturezaDespesaVigencia)" &
                          " WHERE Vigencia.dtReferencia <= " & funSQLAjustaData(parDtVigencia) &
                          " ORDER BY dtReferencia DESC, nrNivel DESC", pDatabaseODBC:=glbDataBasePAODBC, pRs:=mvarRs) Then
            mvarTamanhoMascaraVigencia = VB6Methods.Len6(Replace(mvarRs("mascaraAteNivel").Value, ".", ""))

            mvardsCategoria = Replace(parCdNatureza, ".", "") 'Ajusta caso encontre pontos... Retira os Pontos
            mvarUltNiveldsMascara = Replace(mvarRs("mascaraAteNivel").Value, "9", "#")

            If (VB6Methods.Len6(mvardsCategoria) < mvarTamanhoMascaraVigencia) Then
                mvardsCategoria = mvardsCategoria & VB6Methods.String6(mvarTamanhoMascaraVigencia - VB6Methods.Len6(mvardsCategoria), "0")
            End If

            mvarRetornaCdCat = mvardsCategoria
            If parRetornaComMascara Then
                mvarRetornaCdCat = supEditaMascara(mvardsCategoria, mvarUltNiveldsMascara)
            End If
            '
            mvarRs.Close()
            '
            fugAjustaMascaraVigenciaNaturezaDespesa = mvarRetornaCdCat

        End If

    End Function

    ''' <summary>
    ''' Returns the highest level number of the vigência in force on 1 January of glbExercicio, as
    ''' funNrMaiorNivel reports it from that vigência's levels; Inicializar runs before
    ''' CarregaVigenciaData, the order followed by every database object in this module.
    ''' </summary>
    Public Function fugObterNumeroNiveisNaturezaDespesa() As Short
        Dim objNatDespVigencia As New clsNaturezaDespVigencia
        Dim mvarBancoDados As New clsObjBancoDados

        mvarBancoDados.Inicializar(objNatDespVigencia, enuBancoFinanceira.PPA)

        objNatDespVigencia.CarregaVigenciaData("01/01/" & glbExercicio)

        fugObterNumeroNiveisNaturezaDespesa = objNatDespVigencia.NatDespesaNiveis.funNrMaiorNivel()

    End Function

End Module
