' Builds, for one imported chart-of-accounts entry, the account row and its dated occurrence row
' in shared business objects, ready to be saved. The account code is reused when an account with
' the same level code exists in the validity period covering the incoming change date. Otherwise a
' new code comes from a running counter held by the caller. When a stored occurrence already
' covers that date, most of its locally kept fields override the incoming ones, and an incoming
' entry with situation 1 may be skipped. Results leave through glfPlanoContasBD,
' glfPlanoContasNegocio.OcorrenciaObjBD, the ByRef arguments and values written back into the
' incoming occurrence container.
#Region " Imports "

Imports SU.Log
Imports VBLibrary
Imports SULibrary
Imports Torravo.SUSmartClient.Utils
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao.PLAplicacao
Imports GARMETIX.Financeira.CP.Dominio.Negocio
Imports GARMETIX.Financeira.CP.Aplicacao.Negocio
Imports GARMETIX.Financeira.Dominio
Imports Torravo.Import.Values
Imports Torravo.SUSmartClient
Imports Torravo.SUSmartClient.Containers
Imports Torravo.SUSmartClient.Extensions
Imports Torravo.SUSmartClient.Import.Component
Imports Torravo.SUSmartClient.Import.Exceptions
Imports Torravo.SUSmartClient.Import.Export
Imports Torravo.SUSmartClient.Import.Export.Exception

#End Region

Partial Public Module modExportaDados

#Region " Declaraçőes "

#Region "Objetos"
  'Plano de contas

#End Region

#End Region

#Region "Funções Específicas"

  ''' <summary>
  ''' Returns True when the rows were filled, or when the entry was skipped on purpose with
  ''' parIgnorouCadastro set to True. Returns False when supCreateRecordset reports a failure on any
  ''' query; the business objects may then be partly filled. parcdContaContabil receives the chosen
  ''' account code. paridUltimoID must hold the highest code already handed out, because new codes
  ''' are that value plus one. Both containers are also written to, so the caller sees the resolved
  ''' code, type and copied fields afterwards.
  ''' </summary>
  Private Function funCarregaRegistroPlanoContas(ByRef parcdContaContabil As Integer _
                                                 , cPlanoConta As clsContainerDB, cPlanoContaOcorrencia As clsContainerDB _
                                                 , ByRef paridUltimoID As Integer, ByRef parIgnorouCadastro As [Boolean]) As [Boolean]


    ' The incoming change date is the reference for every lookup: the mask, the validity period
    ' and the latest stored occurrence.
    Dim vdatReferencia As Date = cPlanoContaOcorrencia("dtAlteracao").AsDate
    ' The mask depends on the date, so the level numbers computed below follow the mask in force
    ' at the change date.
    Dim vstrMascara As String = fugRetornaMascaraContaContabil(vdatReferencia)
    Dim vstrSQL As AutoStringBuilder = ""
    Dim vrecTabela As DAORecordset
    Dim videcni As Integer

    '------------------------------------------------------------------------------
    ' CacheCadastros
    '------------------------------------------------------------------------------
    CacheCadastros.InicializaCache()

    ' Reset on entry, so a caller reusing the variable sees True only from the skip paths below.
    parIgnorouCadastro = False

    'O SUMOFI pode ter cadastrado o plano de contas de 1 UG para outra assim, se a conta importada
    'já existe, deve ser buscado o código da conta existente
    If supCreateRecordset("SELECT cdContaContabil " &
                          "FROM PPAPlanoConta " &
                          "WHERE cdNivelContabil = " & funSQLAjustaString(cPlanoContaOcorrencia("cdNivelContabil").AsString) &
                          " AND idplanocontavigencia =(SELECT TOP 1 idplanocontavigencia" &
                          "                               FROM PPAPlanoContaVigencia" &
                          "                              WHERE dtreferencia <= " & funSQLAjustaData(cPlanoContaOcorrencia("dtAlteracao").AsDate) & " " &
                          "                           ORDER BY dtreferencia DESC) ", 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Somente_Consulta, glbPlataforma) = False Then
      ' Getting here means the lookup succeeded, since supCreateRecordset returns False on success
      ' and leaves its rows in glbSnapShot. If that call returns True, the whole body is skipped
      ' and the function returns False. The subquery picks the latest validity period whose
      ' reference date is not after the change date.
      If Not glbSnapShot.EOF Then
        parcdContaContabil = glbSnapShot("cdContaContabil").Value
      Else
        ' No account with that level code exists in the period, so a fresh code is allocated. With
        ' paridUltimoID at 500, the account gets 501 and the caller's counter stays at 501 for the
        ' next entry.
        paridUltimoID = paridUltimoID + 1
        parcdContaContabil = paridUltimoID
      End If
      ' Both containers carry the resolved code, so later steps and the caller work with the
      ' stored code rather than the imported one.
      cPlanoConta("cdContaContabil").AsInteger = parcdContaContabil
      cPlanoContaOcorrencia("cdContaContabil").AsInteger = parcdContaContabil
      ' Closed before the next query, which reuses glbSnapShot.
      glbSnapShot.Close()


      ' Fetches the newest stored occurrence of the account dated on or before the incoming change
      ' date. COALESCE turns null numeric columns into 0, and the zero check on the bank account
      ' type near the end relies on that.
      If supCreateRecordset("" &
                              "SELECT idPlanoContaOcorrencia  " &
                              "       ,COALESCE(cdFonteRecurso,0) as cdFonteRecurso " &
                              "       ,COALESCE(cdAplicacao,0) as cdAplicacao " &
                              "       ,idContaDeposito  " &
                              "       ,COALESCE(idTipoContaBancariaTCE,0) as idTipoContaBancariaTCE " &
                              "       ,COALESCE(idTipoContaTC,0) as idTipoContaTC " &
                              "       ,COALESCE(cdElencoPadraoTC,0) as cdElencoPadraoTC " &
                              "       ,COALESCE(idSubTipoLancamento,0) as idSubTipoLancamento " &
                              "       ,COALESCE(cdOrigemDestino,0) as cdOrigemDestino " &
                              "       ,idTipoConta " &
                              "       ,dtAlteracao " &
                              "       ,idSituacao " &
                              "       ,idInversaoSaldo " &
                              "       ,cdGrupoUG, cdUGVinculada" &
                              "       ,idInversaoSaldoCorrente " &
                              "       ,flagiIdInversaoSaldoCorrente " &
                              "       ,cdContaReduzida " &
                              "       ,ContaReduzidaOrigem " &
                              "       ,cdIdentificadorMSC " &
                              "       ,ID_PRODUTO_FINANCEIRO " &
                              "  FROM PPAPlanoContaOcorrencia Ocorrencia" &
                              " WHERE cdContaContabil = " & CType(parcdContaContabil, String) &
                              "   AND dtAlteracao = (SELECT Max(dtAlteracao)" &
                              "                        FROM PPAPlanoContaOcorrencia Vigencia" &
                              "                       WHERE Ocorrencia.cdContaContabil = Vigencia.cdContaContabil" &
                              "                         AND Vigencia.dtalteracao <= " & funSQLAjustaData(cPlanoContaOcorrencia("dtAlteracao").AsDate) & ")", 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Somente_Consulta, glbPlataforma) = False Then

        ' Starts at 0; it is replaced with the stored id only when a stored occurrence has exactly
        ' the same change date.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0

        ' These incoming values are defaults. When a stored occurrence exists, the flag is
        ' overwritten from it, and the inversion is overwritten only when the stored flag is "S".
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("flagiIdInversaoSaldoCorrente").AsString = cPlanoContaOcorrencia.Data.FieldByName("flagiIdInversaoSaldoCorrente").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idInversaoSaldoCorrente").AsString = cPlanoContaOcorrencia.Data.FieldByName("idInversaoSaldoCorrente").AsString

        '23/08/2012 - Existem planos de conta com registros de conta reduzida apenas na ocorrencia do ultimo periodo.
        'Estes dados nao entravam na uniao dos registros do sso sueio de para o novo processo.
        ' E entao aprovava.
        'Assim foi nao seria possivel rejeitar futuramente, portanto foi acrescentado estes campos abaixo.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdContaReduzida").AsString = cPlanoContaOcorrencia.Data.FieldByName("cdContaReduzida").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("ContaReduzidaOrigem").AsString = cPlanoContaOcorrencia.Data.FieldByName("ContaReduzidaOrigem").AsString
        ' The incoming MSC identifier is kept only when no stored occurrence exists; otherwise the
        ' stored value replaces it further down.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdIdentificadorMSC").AsString = cPlanoContaOcorrencia.Data.FieldByName("cdIdentificadorMSC").AsString

        '08/01/2019 - Utilizar dados da UG origem 
        If glbFormaContabilizacao = enuTipoBaseDados.IndividualizadoPorUG Then
          ' With per-UG accounting both UG fields take the creating UG; otherwise they take the
          ' incoming values. From exercise 2016 on, a stored occurrence overrides either choice.
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdGrupoUG").AsInteger = glbCdUgCriacao
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdUGVinculada").AsInteger = glbCdUgCriacao
        Else
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdGrupoUG").AsInteger = cPlanoContaOcorrencia("cdGrupoUG").AsString
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdUGVinculada").AsInteger = cPlanoContaOcorrencia("cdUGVinculada").AsString
        End If


        ' A stored occurrence exists, so from here most fields come from it and local settings
        ' survive the import.
        If Not glbSnapShot.EOF Then
          'Caso nao exista dado de exercicio anterior, e veio barrado, nao altera dados do plano substituido.
          If CType(cPlanoContaOcorrencia("idSituacao").AsInteger = 1 And
                   glbSnapShot("idSituacao").Value = 1, Boolean) Then
            ' Both the incoming and the stored occurrence have situation 1. The snapshot is closed
            ' and True is returned with the ignore flag set, so nothing is built for this entry.
            glbSnapShot.Close()
            funCarregaRegistroPlanoContas = True
            parIgnorouCadastro = True
            Exit Function
          End If

          ' Same change date means the stored occurrence is the one being rewritten, so its id is
          ' carried instead of 0.
          If cPlanoContaOcorrencia("dtAlteracao").AsDate = glbSnapShot("dtAlteracao").Value Then
            glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = glbSnapShot("idPlanoContaOcorrencia").Value
          End If
          '30/01/2014 - Aguarda Cache de Cadastros
          'Barrar preenchimento dentro do 'if' da passagem do ano.
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdFonteRecurso").AsInteger = glbSnapShot("cdFonteRecurso").Value
          ' The stored application code is translated through the cache to the matching id for the
          ' year of the change date; a change dated in 2019 maps it to that year's id. The cache
          ' was initialised at the top for this step.
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdAplicacao").AsInteger = CacheCadastros.ObterIDCodigoAplicacaoExercicioAPartirID(CType(glbSnapShot("cdAplicacao").Value, Integer), Year(cPlanoContaOcorrencia("dtAlteracao").AsDate))
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idContaDeposito").AsString = glbSnapShot("idContaDeposito").Value
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoContaBancariaTCE").AsInteger = glbSnapShot("idTipoContaBancariaTCE").Value
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoContaTC").AsInteger = glbSnapShot("idTipoContaTC").Value
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdElencoPadraoTC").AsInteger = glbSnapShot("cdElencoPadraoTC").Value
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idSubtipoLancamento").AsInteger = glbSnapShot("idSubtipoLancamento").Value
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdOrigemDestino").AsInteger = glbSnapShot("cdOrigemDestino").Value

          'Importa o tipo da conta (analítica ou sintética) a partir da ocorrencia
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoConta").AsString = glbSnapShot("idTipoConta").Value

          ' Replaces the incoming MSC identifier copied earlier.
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdIdentificadorMSC").AsInteger = glbSnapShot("cdIdentificadorMSC").Value
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger = glbSnapShot("ID_PRODUTO_FINANCEIRO").Value

          ' The raw stored values, not the translated application id, are written back into the
          ' incoming container, so the caller sees the account's existing source, application and
          ' product.
          cPlanoContaOcorrencia("cdFonteRecurso").AsString = glbSnapShot("cdFonteRecurso").Value
          cPlanoContaOcorrencia("cdAplicacao").AsString = glbSnapShot("cdAplicacao").Value
          cPlanoContaOcorrencia("ID_PRODUTO_FINANCEIRO").AsInteger = glbSnapShot("ID_PRODUTO_FINANCEIRO").Value

          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idInversaoSaldo").AsString = glbSnapShot("idInversaoSaldo").Value

          'Acrescentado 22/02/2016 - Botão Ignorar sempre ativo
          If glbExercicio >= 2016 Then
            ' Only from exercise 2016 onward do the stored UG fields replace those chosen by the
            ' accounting-mode branch above.
            glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdGrupoUG").AsInteger = glbSnapShot("cdGrupoUG").Value
            glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdUGVinculada").AsInteger = glbSnapShot("cdUGVinculada").Value
          End If

          '03/09/2018 - Inversao de saldo corrente (a partir de 2018)
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("flagiIdInversaoSaldoCorrente").AsString = glbSnapShot("flagiIdInversaoSaldoCorrente").Value
          ' The flag always comes from the stored row. When that flag is not "S",
          ' idInversaoSaldoCorrente keeps the incoming value set at the start.
          If glbSnapShot("flagiIdInversaoSaldoCorrente").Value = "S" Then
            glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idInversaoSaldoCorrente").AsString = glbSnapShot("idInversaoSaldoCorrente").Value
          End If
        Else

          'Caso nao exista dado de exercicio anterior, e veio barrado, nao altera dados do plano substituido.
          If CType(cPlanoContaOcorrencia("idSituacao").AsInteger = 1, Boolean) Then
            ' There is no stored occurrence and the incoming entry has situation 1, so nothing is
            ' built and the call reports success with the ignore flag set.
            funCarregaRegistroPlanoContas = True
            parIgnorouCadastro = True
            Exit Function
          End If

        End If
        ' Closes the occurrence lookup on both continuing paths, found and not found.
        glbSnapShot.Close()

        ' Plano de Contas
        glfPlanoContasBD.Dados.FieldByName("cdContaContabil").AsInteger = parcdContaContabil
        ' Both UG fields take the creating UG whatever the accounting mode, unlike the occurrence
        ' UG fields.
        glfPlanoContasBD.Dados.FieldByName("cdUnidadeGestora").AsInteger = glbCdUgCriacao
        glfPlanoContasBD.Dados.FieldByName("cdUGCriacao").AsInteger = glbCdUgCriacao

        glfPlanoContasBD.Dados.FieldByName("cdNivelContabil").AsString = cPlanoContaOcorrencia("cdNivelContabil").AsString
        ' The original code simply repeats the resolved code, whether it was reused or newly
        ' allocated.
        glfPlanoContasBD.Dados.FieldByName("cdContaContabilOriginal").AsInteger = parcdContaContabil
        glfPlanoContasBD.Dados.FieldByName("idPlanoContaVigencia").AsInteger = cPlanoConta("idPlanoContaVigencia").AsString

        'Buscar o nível do plano, ATENÇÃO - não pode utilizar funRetornaNivelMascaraPlano(sdsCCIM Dominio, 20110101)
        videcni = fugRetornaNivelMascaraPlano(glfPlanoContasBD.Dados.FieldByName("cdNivelContabil").AsString, vstrMascara)

        ' Level 1 is a root account with no parent, so the parent is 0. Deeper levels get their
        ' parent from fugRetornaCodigoPaiPlano, using the same mask and validity period.
        If videcni > 1 Then
          glfPlanoContasBD.Dados.FieldByName("cdContaContabilPai").AsInteger = fugRetornaCodigoPaiPlano(videcni, vstrMascara, cPlanoConta("idPlanoContaVigencia").AsString, glfPlanoContasBD.Dados.FieldByName("cdNivelContabil").AsString)
        Else
          glfPlanoContasBD.Dados.FieldByName("cdContaContabilPai").AsInteger = 0
        End If

        '15/08/2013 - Nível das mascara correta referencia
        glfVigenciaBD.CarregaRegistro("idPlanoContaVigencia = " & cPlanoConta("idPlanoContaVigencia").AsString, True, False)
        ' The level row is found by number among the levels loaded for this validity period, using
        ' the same mask-based level as above.
        If glfVigenciaPlanoContasNegocio.PlanoContaNiveis.Dados.Locate("nrNivel", fugRetornaNivelMascaraPlano(glfPlanoContasBD.Dados.FieldByName("cdNivelContabil").AsString, vstrMascara)) Then
          glfPlanoContasBD.Dados.FieldByName("idPlanoContaNivel").AsInteger = glfVigenciaPlanoContasNegocio.PlanoContaNiveis.Dados.FieldByName("idPlanoContaNivel").AsInteger
        Else
          ' -1 records that the level number has no row in this period's level table.
          glfPlanoContasBD.Dados.FieldByName("idPlanoContaNivel").AsInteger = -1
        End If

        ' Plano de Contas Ocorręncia
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdContaContabil").AsInteger = parcdContaContabil
        ' Always receives the raw incoming type, before the rule below decides what idTipoConta
        ' keeps.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idContaContabilTC").AsString = cPlanoContaOcorrencia("idTipoConta").AsString

        'Chamado 34669 - Ao atualizar a ocorrencia, e a conta estiver como analitica, e na ocorrencia tambem, deixar sintetica
        'a sintetica sempre vale, pois na proxima substituicao ela fica duplicada com sua raiz
        If cPlanoContaOcorrencia("idTipoConta").AsString = "S" Or glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoConta").AsString = "" Then
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoConta").AsString = cPlanoContaOcorrencia("idTipoConta").AsString
          'Não existe mais filha, pode substituir
        ElseIf glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoConta").AsString = "S" Then
          'verifica se possui filha, se só possui a raiz, substitui
          If Not fugExisteContaContabilFilha(glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdContaContabil").AsInteger) Then
            glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoConta").AsString = cPlanoContaOcorrencia("idTipoConta").AsString
          End If
        End If

        ' The decided type is written back, so the caller sees the type actually stored.
        cPlanoContaOcorrencia("idTipoConta").AsString = glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoConta").AsString

        ' From here, descriptive and classification fields come from the incoming entry even when
        ' a stored occurrence exists. Descriptions are right-trimmed.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = cPlanoContaOcorrencia("idSituacao").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("dsConta").AsString = RTrim(cPlanoContaOcorrencia("dsConta").AsString)

        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idContaCorrente").AsString = cPlanoContaOcorrencia("idContaCorrente").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idSistemaConta").AsInteger = cPlanoContaOcorrencia("idSistemaConta").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idSubSistemaConta").AsInteger = cPlanoContaOcorrencia("idSubSistemaConta").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaSaldo").AsInteger = cPlanoContaOcorrencia("idNaturezaSaldo").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idContaRetificadora").AsString = cPlanoContaOcorrencia("idContaRetificadora").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idContaTransito").AsString = cPlanoContaOcorrencia("idContaTransito").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idUtilizaFuncionamento").AsString = cPlanoContaOcorrencia("idUtilizaFuncionamento").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idOperacao").AsString = cPlanoContaOcorrencia("idOperacao").AsString

        ' The stored inversion is kept; the incoming value only fills a blank one.
        If glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idInversaoSaldo").TrimString = "" Then
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idInversaoSaldo").AsString = cPlanoContaOcorrencia("idInversaoSaldo").AsString
        End If

        ' Defaults to "N". It is replaced only when the incoming container has the field and it is
        ' not empty, so sources without that column still work.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idEventoPadrao").AsString = "N"
        If cPlanoContaOcorrencia.Data.FieldExists("idEventoPadrao") Then
          If cPlanoContaOcorrencia("idEventoPadrao").AsString <> "" Then
            glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idEventoPadrao").AsString = cPlanoContaOcorrencia("idEventoPadrao").AsString
          End If
        End If

        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idOrigemConta").AsInteger = cPlanoContaOcorrencia("idOrigemConta").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idVariacaoSaldo").AsInteger = cPlanoContaOcorrencia("idVariacaoSaldo").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdEncerramento").AsInteger = cPlanoContaOcorrencia("cdEncerramento").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoMovimentacao").AsInteger = cPlanoContaOcorrencia("idTipoMovimentacao").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idFrequenciaMovimentacao").AsInteger = cPlanoContaOcorrencia("idFrequenciaMovimentacao").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idIndicadorSuperavit").AsInteger = cPlanoContaOcorrencia("idIndicadorSuperavit").AsString
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("dsFuncao").AsString = RTrim(cPlanoContaOcorrencia("dsFuncao").AsString)
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("dsLegislacao").AsString = RTrim(cPlanoContaOcorrencia("dsLegislacao").AsString)
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = cPlanoContaOcorrencia("dtAlteracao").AsDate
        ' Stays 0 when no passive level code is given or no account matches it.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdContaPassivoFinanceiro").AsInteger = 0

        If cPlanoContaOcorrencia("cdNivelContaPassivo").AsString <> "" Then
          ' Resolves the level code to an account code by matching on the level code alone,
          ' through vrecTabela. A failed query exits returning False and leaves the occurrence
          ' partly filled.
          If supCreateRecordset("SELECT cdContaContabil FROM PPAPlanoConta WHERE cdNivelContabil = " & funSQLAjustaString(cPlanoContaOcorrencia("cdNivelContaPassivo").AsString), 0, Nothing, glbDataBasePAODBC, TipoRecordset.Somente_Consulta, 2, vrecTabela) = False Then
            If vrecTabela.EOF = False Then
              glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdContaPassivoFinanceiro").AsInteger = vrecTabela("cdContaContabil").Value
            End If
            vrecTabela.Close()
          Else
            Exit Function
          End If
        End If

        ' The origin reduced-account value copied at the start is replaced only when this level
        ' code finds a matching account; a failed query returns False.
        If cPlanoContaOcorrencia("cdNivelContabilContaReduzidaOrigem").AsString <> "" Then
          If supCreateRecordset("SELECT cdContaContabil FROM PPAPlanoConta WHERE cdNivelContabil = " & funSQLAjustaString(cPlanoContaOcorrencia("cdNivelContabilContaReduzidaOrigem").AsString), 0, Nothing, glbDataBasePAODBC, TipoRecordset.Somente_Consulta, 2, vrecTabela) = False Then
            If vrecTabela.EOF = False Then
              glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("ContaReduzidaOrigem").AsInteger = vrecTabela("cdContaContabil").Value
            End If
            vrecTabela.Close()
          Else
            Exit Function
          End If
        End If

        'Chamado 13106
        If cPlanoContaOcorrencia("cdNivelContabilReduzida").AsString <> "" Then
          ' Same resolution for the reduced account: the value copied at the start is replaced
          ' only on a match, and a failed query returns False.
          If supCreateRecordset("SELECT cdContaContabil FROM PPAPlanoConta WHERE cdNivelContabil = " & funSQLAjustaString(cPlanoContaOcorrencia("cdNivelContabilReduzida").AsString), 0, Nothing, glbDataBasePAODBC, TipoRecordset.Somente_Consulta, 2, vrecTabela) = False Then
            If vrecTabela.EOF = False Then
              glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("cdContaReduzida").AsInteger = vrecTabela("cdContaContabil").Value
            End If
            vrecTabela.Close()
          Else
            Exit Function
          End If
        End If

        ' Card 14933
        If glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoContaBancariaTCE").AsInteger = 0 Then
          ' Zero means there was no stored occurrence, or its column was null and COALESCE turned
          ' it into 0; in either case the incoming bank account type is used.
          glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idTipoContaBancariaTCE").AsInteger = cPlanoContaOcorrencia("idTipoContaBancariaTCE").AsInteger
        End If

        ' Marks the origin as "S" just before the only success return that builds the rows.
        glfPlanoContasNegocio.OcorrenciaObjBD.Dados.FieldByName("idBaseOrigem").AsString = "S"
        Return True

      End If
    End If

  End Function

#End Region

End Module
