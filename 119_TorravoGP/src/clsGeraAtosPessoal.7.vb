' Builds three XML layout files for a competence month: Verbas Remuneratórias, Quadro de Pessoal
' and Funções. Each generator runs the same sequence. Pre-checks record criticas through Critica,
' and the rows come from an EmpresaAgrupada query. The validations must leave no critica, then the
' header and descriptor elements are created. Inside one transaction, a BaixaLogica competence
' record is created or reset. Each row is turned into an XML element and stored as BaixaLogica
' data under that record's id. The id must exist before any row is stored, and all three
' generators share glfLayout, glfXml, the global database settings and the transaction helpers.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.Extensions

Imports System.Xml
Imports System.Xml.XPath
Imports GP.Comum

Imports GP.Dominio.Constantes
Imports GP.Dominio.TCSP
Imports GP.DAO

Partial Friend Class clsGeraAtosPessoal
  Implements IDisposable



#Region "Arquivo 8"
  ''' <summary>
  ''' Builds the Verbas Remuneratórias file for the month. It returns True only when at least one
  ''' row passed EnviaDadoParaArquivo and was then reported as not yet registered by
  ''' VerificaRegistros. It returns False when a pre-check fails, the query is empty, criticas exist
  ''' or a runtime error occurs.
  ''' </summary>
  Public Function mGeraArquivoVerbasRemuneratorias(parExercicio As Short, parMes As Short) As Boolean
    Dim rdo As VBLibrary.DAORecordset
    Dim xTmpIdBaixaLogica As Short

    Dim xValorComp As String
    Dim xChaveReg As String
    Dim xStrCampos As String
    Dim cTagItem1 As System.Xml.XmlElement
    Dim xDadoRetorno As Boolean
    Dim cTagCabecalho As System.Xml.XmlElement
    Dim xGerouArquivo As Boolean
    Dim id As String
    Dim verbaFormatada As String

    xGerouArquivo = False

    ' Always the first day of the requested month. An invalid month throws here, before On Error
    ' is active, so the error reaches the caller instead of Trata_Erro.
    Dim dataBaseCompetencia As DateTime = New DateTime(parExercicio, parMes, 1)
    Dim xPodeGerarArquivo = True

    glfLayout = Me.Critica.VERBAS_REMUNERATORIAS

    ' A missing teto configuration only clears the flag; no message is added at this point.
    If Not Me.Critica.ExisteCalculoTetoConfigurado(Critica.VERBAS_REMUNERATORIAS) Then
      xPodeGerarArquivo = False
    End If

    ' PodeGerarArquivo returns its reason through xValorComp, which is recorded as an impeditive
    ' critica for this layout.
    If Not Me.BaixaLogica.PodeGerarArquivo(dataBaseCompetencia,
                                           Me.BaixaLogica.VERBAS_REMUNERATORIAS, xValorComp) Then
      xPodeGerarArquivo = False
      xDadoRetorno = False
      Critica.AddCriticaImpeditiva(Me.Critica.VERBAS_REMUNERATORIAS, xValorComp)
    End If

    If xPodeGerarArquivo Then
      xDadoRetorno = False
      On Error GoTo Trata_Erro

      ' The block runs when Not of the result equals zero, that is, when the call returns True.
      ' Otherwise execution falls through into Trata_Erro.
      If (Not supCreateRecordset(EmpresaAgrupada.BuscarSQLVerbasRemuneratorias(),
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  TipoRecordset.tpSNAPSHOT, glbPlataforma, rdo)) = 0 Then
        If rdo.EOF Then
          xPodeGerarArquivo = False
          Critica.AddCriticaImpeditiva(Me.Critica.VERBAS_REMUNERATORIAS, mensagemLayoutDados)
          rdo.Close()

          Return xPodeGerarArquivo
        End If

        'Validações apropriadas para uma camada da aplicação superior.
        If Critica.ExisteCritica(Me.Critica.VERBAS_REMUNERATORIAS) Then
          xPodeGerarArquivo = False
          rdo.Close()

          Return xPodeGerarArquivo
        End If

        cTagItem1 = Me.mGeraCabecalhoCadastroVerbasRemuneratorias(parExercicio)

        cTagCabecalho = mGeraDescritor(cTagItem1, "Cadastro de Verbas Remuneratórias", parExercicio, 0, "cap")

        ' The transaction spans the competence reset and all per-row inserts. It is committed
        ' after the loop or rolled back in Trata_Erro.
        supBeginTrans()
        ' On a rerun for the same competence, the existing id is reused and its stored data and
        ' criticas are deleted, so the rows are rebuilt from scratch.
        If Not Me.BaixaLogica.ExisteCompetenciaAtual(dataBaseCompetencia, Me.BaixaLogica.VERBAS_REMUNERATORIAS, xTmpIdBaixaLogica) Then
          xTmpIdBaixaLogica = Me.BaixaLogica.InsertBaixaLogica(dataBaseCompetencia, False, Me.BaixaLogica.VERBAS_REMUNERATORIAS, False)
        Else
          Me.BaixaLogica.DeletaBaixaLogicaDados(xTmpIdBaixaLogica)
          Me.BaixaLogica.DeletaBaixaLogicaCritica(xTmpIdBaixaLogica)
        End If
        Me.BaixaLogica.SetDadosCompentenciaAnterior(dataBaseCompetencia, Me.BaixaLogica.VERBAS_REMUNERATORIAS, BaixaLogica.TIPO_DADO_NORMAL)

        xDadoRetorno = False
        Dim strMsg = $"Gerando arquivo Verbas Remuneratorias{Environment.NewLine}{{0}} de {rdo.RecordCount}"
        ' Restarts from the first row wherever the cursor was left. Progress shows
        ' AbsolutePosition + 1 because that position counts from zero.
        rdo.MoveFirst()
        Do While Not rdo.EOF

          zzzNotifica(String.Format(strMsg, rdo.AbsolutePosition + 1))

          id = ConcatenaEmpresaVerba(rdo("cdEmpresa").Value, rdo("cdVerba").Value)
          xChaveReg = rdo("cdEmpresa").Value & ";" & id & ";" & rdo("DsVerba").Value & ";" & rdo("IN_CALCULO").Value
          ' The company code is padded to four digits after prefixoVerbas. For example, a prefix
          ' "X-", company 7 and verba 12 give "X-0007;12". This is the key passed both to
          ' EnviaDadoParaArquivo and to InsertBaixaLogicaDados.
          verbaFormatada = prefixoVerbas & Format6(rdo("cdEmpresa").Value, "0000", 0, 0) & ";" & rdo("cdVerba").Value

          xStrCampos = "Empresa;Código da Verba;Nome da Verba;Tipo de Incidência;"
          ' Only rows accepted by EnviaDadoParaArquivo are checked further. A False from
          ' VerificaRegistros is what puts the row into the XML.
          If Me.BaixaLogica.EnviaDadoParaArquivo(verbaFormatada, BaixaLogica.TIPO_DADO_NORMAL, xChaveReg) Then

            Dim xCampoVerificacao = "TCE=" & id & ";cdEmpresa=" & rdo("cdEmpresa").Value & ";" & "cdVerba=" & rdo("cdVerba").Value
            If Not Me.BaixaLogica.VerificaRegistros(xTmpIdBaixaLogica,
                                                    Me.BaixaLogica.VERBAS_REMUNERATORIAS,
                                                    xCampoVerificacao, xStrCampos, xChaveReg) Then
              xDadoRetorno = True
              ' The element returned here replaces cTagCabecalho and is passed to the next row's
              ' call.
              cTagCabecalho = mGeraVerbasRemuneratorias(cTagCabecalho, id, rdo("DsVerba").Value, rdo("IN_CALCULO").Value)
            End If
          End If

          ' Every row is stored under this competence's id, whether or not it entered the XML.
          Me.BaixaLogica.InsertBaixaLogicaDados(xTmpIdBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, verbaFormatada, xChaveReg)

          rdo.MoveNext()
        Loop
        rdo.Close()

        ' The outcome message is recorded through the same impeditive critica call used for
        ' errors.
        If xDadoRetorno Then
          Critica.AddCriticaImpeditiva(Me.Critica.VERBAS_REMUNERATORIAS, "Arquivo gerado com sucesso na pasta " & Me.Diretorio)
          xGerouArquivo = True
        Else
          Critica.AddCriticaImpeditiva(Me.Critica.VERBAS_REMUNERATORIAS, "Não foram encontradas inclusões no período.")
          xGerouArquivo = False
        End If

        mGeraArquivoVerbasRemuneratorias = xGerouArquivo

        supCommitTrans()
        Exit Function
      End If
' Reached by a runtime error once On Error is set, and also by fall-through when the query call
' does not return True.
Trata_Erro:
      supRollback()

      MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)

      Return xGerouArquivo
    End If

    ' Reached only when a pre-check cleared xPodeGerarArquivo, so the function returns False.
    Return xPodeGerarArquivo

  End Function

  ''' <summary>
  ''' Reads Prefixo from the parametrization table and returns it trimmed with "-" appended. For
  ''' example, " AB " becomes "AB-". An empty table or a blank value yields an empty string.
  ''' </summary>
  Private Function ObterPrefixoVerbas() As String
    Dim prefixoVerbas = String.Empty

    Dim sql = "Select Prefixo FROM TCSP_VERBAS_VINCULO_PARAMETRIZACAO"

    Dim rdo As DAORecordset
    Try
      funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rdo)

      If Not rdo.EOF Then
        prefixoVerbas = rdo("Prefixo").Value.ToString().Trim
        ' The dash is added only when something remains after trimming, so a blank prefix never
        ' becomes a lone "-".
        If Not String.IsNullOrWhiteSpace(prefixoVerbas) Then prefixoVerbas = String.Concat(prefixoVerbas, "-")
      Else
        prefixoVerbas = String.Empty
      End If

    Finally
      ' Runs on both success and exception, so the recordset is closed in either case.
      rdo.FecharRecordSet
    End Try

    Return prefixoVerbas
  End Function
#End Region

#Region "Quadro Pessoal"
  ''' <summary>
  ''' Builds the Quadro de Pessoal file from a vacancy table prepared for the month. The work table
  ''' must exist before the query runs, and it is dropped in the same transaction. Any non-empty,
  ''' critica-free result produces the file.
  ''' </summary>
  Public Function mGeraArquivoQuadroPessoal(parExercicio As Short, parMes As Short) As Boolean
    Dim rdo As VBLibrary.DAORecordset

    Dim xPodeGerarArquivo As Boolean
    Dim xTmpIdBaixaLogica As Short

    Dim cTagCabecalho As System.Xml.XmlElement
    Dim cTagItens As System.Xml.XmlElement
    Dim xVagasOrcadas As Short
    Dim xVagasPreenchidas As Short
    Dim xVagasDesocupadas As Short

    Dim xDadoRetorno As Boolean
    Dim xGerouArquivo As Boolean

    Dim xTabelaQuadrodePessoal As Object

    Dim xEmpresaCodigoCargo As String

    xGerouArquivo = False

    Dim dataBaseCompetencia As DateTime = New DateTime(parExercicio, parMes, 1)
    Dim xLinha As String
    Dim xValorComp As String
    Dim xChaveReg As String

    Dim DtAtual = CDate6(CStr(parExercicio) & "-12-31")

    Dim xDtFinal As String
    Dim xDtString As String
    Dim xDtInicial As String

    ' For month 2 of a leap year, xDtInicial is the first of month 2 and xDtString is the 29th.
    ' xDtFinal is the first of month 3.
    xDtFinal = Format6("01/" & CStr(parMes) & "/" & CStr(parExercicio), "dd/mm/yyyy", 0, 0)
    xDtFinal = DateAdd6("m", 1, xDtFinal)

    xDtString = Format6("01/" & CStr(parMes) & "/" & CStr(parExercicio), "dd/mm/yyyy", 0, 0)
    xDtString = DateAdd6("d", -1, DateAdd6("m", 1, xDtString))

    xDtInicial = Format6("01/" & CStr(parMes) & "/" & CStr(parExercicio), "dd/mm/yyyy", 0, 0)

    ' zzzMontaQuadroDeVagas returns the name of the work table that the query below reads and that
    ' is dropped at the end.
    xTabelaQuadrodePessoal = zzzMontaQuadroDeVagas(parExercicio, parMes, xDtFinal)

    ' This overload takes no recordset argument and leaves its result in glbSnapShot. If the named
    ' user table is missing from sysobjects, the function returns False before any other check.
    If supCreateRecordset("Select name from sysobjects where type = 'U' and name = '" & xTabelaQuadrodePessoal & "'", 128, glbDatabaseWork,
                                       glbDataBaseWorkODBC, TipoRecordset.tpSNAPSHOT, glbPlataforma) Then
      If glbSnapShot.EOF Then
        xPodeGerarArquivo = False
        Critica.AddCriticaImpeditiva(Me.Critica.QUADRO_PESSOAL, "Tabela " & xTabelaQuadrodePessoal & " não encontrada.")
        glbSnapShot.Close()
        Return False
      End If

      glbSnapShot.Close()
    End If

    If Not Me.BaixaLogica.PodeGerarArquivo(dataBaseCompetencia,
                                           Me.BaixaLogica.QUADRO_PESSOAL, xValorComp) Then
      xPodeGerarArquivo = False
      xDadoRetorno = False
      Call Critica.AddCriticaImpeditiva(Me.Critica.QUADRO_PESSOAL, xValorComp)
    Else
      On Error GoTo Trata_Erro
      xDadoRetorno = False
      If (Not supCreateRecordset(EmpresaAgrupada.BuscarSQLQuadroPessoal(xDtInicial, xDtString, xTabelaQuadrodePessoal),
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  TipoRecordset.tpSNAPSHOT, glbPlataforma, rdo)) = 0 Then
        If rdo.EOF Then
          Call Critica.AddCriticaImpeditiva(Me.Critica.QUADRO_PESSOAL, mensagemLayoutDados)
          rdo.Close()


          xPodeGerarArquivo = False

          Return False
        End If

        'Validações apropriadas para uma camada da aplicação superior.
        glfLayout = Critica.QUADRO_PESSOAL
        ' Runs the Quadro de Pessoal validations over the recordset. Any critica it records stops
        ' generation on the next line.
        Critica.AddCriticaQuadroPessoal(rdo)

        If Critica.ExisteCritica(Me.Critica.QUADRO_PESSOAL) Then
          xPodeGerarArquivo = False
          rdo.Close()

          Return False
        End If


        cTagCabecalho = mGeraCabecalhoQuadroPessoal(parExercicio)

        ' The descriptor's return value is not kept. Items go under the qp:ListaQuadroPessoal
        ' element created from the header.
        mGeraDescritor(cTagCabecalho, "Quadro de Pessoal", parExercicio, parMes, "qp")

        cTagItens = glfXml.CriaElemento("qp:ListaQuadroPessoal", Nothing, cTagCabecalho)

        supBeginTrans()

        If Not Me.BaixaLogica.ExisteCompetenciaAtual(dataBaseCompetencia,
                                                     Me.BaixaLogica.QUADRO_PESSOAL, xTmpIdBaixaLogica) Then
          xTmpIdBaixaLogica = Me.BaixaLogica.InsertBaixaLogica(dataBaseCompetencia, False,
                                                               Me.BaixaLogica.QUADRO_PESSOAL, False)
        Else
          ' Unlike the other two layouts, only the stored data is deleted here; earlier criticas
          ' for this competence remain.
          Me.BaixaLogica.DeletaBaixaLogicaDados(xTmpIdBaixaLogica)
        End If
        Me.BaixaLogica.SetDadosCompentenciaAnterior(dataBaseCompetencia, Me.BaixaLogica.QUADRO_PESSOAL, BaixaLogica.TIPO_DADO_NORMAL)

        Dim QuantRec As Long = rdo.RecordCount
        xDadoRetorno = False
        Dim strMsg = $"Gerando arquivo Quadro de Pessoal{Environment.NewLine}{{0}} de {rdo.RecordCount}"
        rdo.MoveFirst()
        Do While Not rdo.EOF

          zzzNotifica(String.Format(strMsg, rdo.AbsolutePosition + 1))
          ' For tpCargo 4, budgeted and filled both take the allocated count and vacant is 0.
          ' Otherwise filled is allocated plus movement.
          If rdo("tpCargo").Value <> 4 Then
            xVagasOrcadas = rdo("qtVagasOrcadas").Value
            xVagasPreenchidas = rdo("qtVagasAlocadas").Value + rdo("qtVagasMovimento").Value
            ' In either branch vacant is budgeted minus filled, so it goes negative when filled
            ' exceeds budgeted. For example, 10 budgeted with 9 allocated and 3 in movement gives
            ' 12 filled and -2 vacant. Values beyond the Short range raise an overflow that lands
            ' in Trata_Erro.
            If (rdo("qtVagasAlocadas").Value + rdo("qtVagasMovimento").Value) > rdo("qtVagasOrcadas").Value Then
              xVagasDesocupadas = rdo("qtVagasOrcadas").Value - (rdo("qtVagasAlocadas").Value + rdo("qtVagasMovimento").Value)
            Else
              xVagasDesocupadas = (rdo("qtVagasOrcadas").Value - (rdo("qtVagasAlocadas").Value + rdo("qtVagasMovimento").Value))
            End If
          Else
            xVagasOrcadas = rdo("qtVagasAlocadas").Value
            xVagasPreenchidas = rdo("qtVagasAlocadas").Value
            xVagasDesocupadas = 0
          End If

          xEmpresaCodigoCargo = ConcatenaEmpresaCargo(rdo("cdEmpresa").Value, rdo("cdCargo").Value)

          xLinha = xEmpresaCodigoCargo & ";" & xVagasOrcadas & ";"
          xLinha = xLinha & xVagasPreenchidas & ";"
          xLinha = xLinha & xVagasDesocupadas

          ' The key joins company and cargo codes with no separator. The stored line keeps the
          ' ";"-separated counts.
          xChaveReg = CStr(rdo("cdEmpresa").Value & rdo("cdCargo").Value)

          ' There is no EnviaDadoParaArquivo or VerificaRegistros filter here, so every row enters
          ' the XML. Any non-empty result is reported as success.
          xDadoRetorno = True
          Dim id As String = xEmpresaCodigoCargo
          ' The XML id is CodigoTce when present. Otherwise it is the concatenated company and
          ' cargo code.
          If Not IsNull6(rdo("CodigoTce").Value) Then id = rdo("CodigoTce").Value
          mGeraQuadroPessoal(cTagItens, id, xVagasOrcadas, xVagasPreenchidas, xVagasDesocupadas)
          Me.BaixaLogica.InsertBaixaLogicaDados(xTmpIdBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, xChaveReg, xLinha)

          rdo.MoveNext()
        Loop

        rdo.Close()

        If xDadoRetorno Then
          Critica.AddCriticaImpeditiva(Me.Critica.QUADRO_PESSOAL, "Arquivo gerado com sucesso na pasta " & Me.Diretorio)
          xGerouArquivo = True
        Else
          Critica.AddCriticaImpeditiva(Me.Critica.QUADRO_PESSOAL, "Sem movimento para o exercício " & Format6(dataBaseCompetencia, "mm/yyyy", 0, 0))
          xGerouArquivo = False
        End If

        mGeraArquivoQuadroPessoal = xGerouArquivo

        ' The commit happens only when dropping the work table returns True.
        If (Not supCreateRecordset("DROP TABLE " & xTabelaQuadrodePessoal, 128, glbDatabaseWork,
                                               glbDataBaseWorkODBC, TipoRecordset.tpEXECUTESQL, glbPlataforma)) = 0 Then
          supCommitTrans()
        End If

        Exit Function
      End If

Trata_Erro:
      supRollback()

      MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)

      Return xGerouArquivo
    End If

    Return xPodeGerarArquivo
  End Function
#End Region

#Region "FUNÇOES"
  ''' <summary>
  ''' Builds the Funções file. Three cargo configuration checks and PodeGerarArquivo must pass, and
  ''' AddCriticaFuncao must record nothing. Rows already registered are counted and reported after
  ''' the loop instead of entering the XML.
  ''' </summary>
  Public Function mGeraArquivoFuncoes(parExercicio As Short, parMes As Short) As Boolean
    Dim rdo As VBLibrary.DAORecordset
    Dim xTmpIdBaixaLogica As Short

    Dim cTagCabecalho As System.Xml.XmlElement
    Dim cTagItens As System.Xml.XmlElement
    Dim xDadoRetorno As Boolean
    Dim xGerouArquivo As Boolean
    Dim xDtFinal As String
    Dim xTmpReg As String
    Dim xTmpCampo As String
    Dim xStrCampos As String
    Dim xLinha As String
    Dim xEmpresaCodigoCargo As String
    Dim xPodeGerarArquivo As Boolean
    Dim erroFormaProvimento As Boolean = False

    Dim dataBaseCompetencia As DateTime = New DateTime(parExercicio, parMes, 1)
    Dim linhaComp As String
    ' xDtFinal is the first day of the month after the competence and is the only date the query
    ' receives.
    xDtFinal = Format6("01/" & CStr(parMes) & "/" & CStr(parExercicio), "dd/mm/yyyy", 0, 0)
    xDtFinal = DateAdd6("m", 1, xDtFinal)

    xGerouArquivo = False
    xPodeGerarArquivo = True

    'critica regime juridico cargo
    If Not Me.Critica.ExisteRegimeJuridicoCargoConfigurado(Me.BaixaLogica.FUNCAO) Then
      xPodeGerarArquivo = False
    End If

    If Not Me.Critica.ExisteEscolaridadeCargoConfigurado(Me.BaixaLogica.FUNCAO) Then
      xPodeGerarArquivo = False
    End If

    If Not Me.Critica.ExisteFormaProvimentoCargoConfigurado(Me.BaixaLogica.FUNCAO) Then
      xPodeGerarArquivo = False
    End If

    If Not Me.BaixaLogica.PodeGerarArquivo(dataBaseCompetencia,
                                           Me.BaixaLogica.FUNCAO, linhaComp) Then
      xPodeGerarArquivo = False
      xDadoRetorno = False
      Call Critica.AddCriticaImpeditiva(Me.Critica.FUNCAO, linhaComp)
    End If

    If xPodeGerarArquivo = True Then
      xDadoRetorno = False
      On Error GoTo Trata_Erro

      ' As in the other layouts, the block runs when the call returns True. Otherwise control
      ' reaches the Trata_Erro label inside the Else.
      If (Not supCreateRecordset(EmpresaAgrupada.BuscarSQLFuncoes(xDtFinal),
                                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                  TipoRecordset.tpSNAPSHOT, glbPlataforma, rdo)) = 0 Then
        glfLayout = Me.Critica.FUNCAO
        If rdo.EOF Then
          xPodeGerarArquivo = False
          Call Critica.AddCriticaImpeditiva(Me.Critica.FUNCAO, mensagemLayoutDados)
          rdo.Close()

          Return xPodeGerarArquivo
        End If

        ' Runs the function-level validations over the recordset before any XML or BaixaLogica
        ' data is written.
        Critica.AddCriticaFuncao(rdo)

        'Validações apropriadas para uma camada da aplicação superior.
        If Critica.ExisteCritica(Me.Critica.FUNCAO) Then
          xPodeGerarArquivo = False
          rdo.Close()

          Return xPodeGerarArquivo
        End If

        cTagCabecalho = mGeraCabecalhoFuncao(parExercicio)

        mGeraDescritor(cTagCabecalho, "Funções", parExercicio, 0, "")

        ' The list element has no namespace prefix, matching the empty prefix passed to the
        ' descriptor.
        cTagItens = glfXml.CriaElemento("ListaFuncoes", Nothing, cTagCabecalho)

        supBeginTrans()

        If Not Me.BaixaLogica.ExisteCompetenciaAtual(dataBaseCompetencia, Me.BaixaLogica.FUNCAO, xTmpIdBaixaLogica) Then
          xTmpIdBaixaLogica = Me.BaixaLogica.InsertBaixaLogica(dataBaseCompetencia, False, Me.BaixaLogica.FUNCAO, False)
        Else
          Me.BaixaLogica.DeletaBaixaLogicaDados(xTmpIdBaixaLogica)
          'Para o caso do seu cadastro já ter sido enviado e        não apresentar mais impedimento.
          Me.BaixaLogica.DeletaBaixaLogicaCritica(xTmpIdBaixaLogica)
        End If
        Me.BaixaLogica.SetDadosCompentenciaAnterior(dataBaseCompetencia, Me.BaixaLogica.FUNCAO,
                                                    BaixaLogica.TIPO_DADO_NORMAL)

        xTmpReg = ""
        xEmpresaCodigoCargo = ""
        xDadoRetorno = False
        Dim strMsg = $"Gerando arquivo Funções{Environment.NewLine}{{0}} de {rdo.RecordCount}"
        rdo.MoveFirst()
        Do While Not rdo.EOF

          zzzNotifica(String.Format(strMsg, rdo.AbsolutePosition + 1))

          xEmpresaCodigoCargo = ConcatenaEmpresaCargo(rdo("cdEmpresa").Value, rdo("cdCargo").Value)

          ' The stored line holds nine ";"-separated values, in the same order as the nine labels
          ' in xStrCampos that VerificaRegistros receives.
          xLinha = rdo("cdEmpresa").Value & ";" & xEmpresaCodigoCargo & ";" & rdo("nmCargo").Value & ";" & rdo("acumCargo").Value & ";"
          xLinha = xLinha & (rdo("cdRegimeJuridicoCargoTCE").Value & ";" & rdo("CdEscolaridadeCargoTCE").Value & ";")
          xLinha = xLinha & (rdo("tpCargo").Value & ";" & rdo("CdFormaProvimentoCargoTCE").Value & ";" & rdo("NrCargaHoraria").Value)

          xTmpReg = rdo("cdEmpresa").Value & rdo("cdCargo").Value
          xStrCampos = "Empresa;Código do Cargo;Nome do Cargo;Tipo de Cargo*;Regime Jurídico;Escolaridade;Exercício Atividade;Forma Provimento;Horas de Trabalho;"

          ' xTmpReg joins company and cargo codes with no separator. It serves as the key both
          ' here and when the row is stored.
          If Me.BaixaLogica.EnviaDadoParaArquivo(xTmpReg, BaixaLogica.TIPO_DADO_NORMAL, xLinha) Then
            xTmpCampo = "TCE=" & xEmpresaCodigoCargo & ";cdEmpresa=" & rdo("cdEmpresa").Value & ";" & "cdCargo=" & rdo("cdCargo").Value
            If Not Me.BaixaLogica.VerificaRegistros(xTmpIdBaixaLogica, Me.BaixaLogica.FUNCAO, xTmpCampo,
                                                    xStrCampos, xLinha) Then
              xDadoRetorno = True
              Dim fCodigoCargoTce = xEmpresaCodigoCargo

              If Not IsNull6(rdo("CdCargoImpTce").Value) Then fCodigoCargoTce = rdo("CdCargoImpTce").Value

              mGeraFuncao(cTagItens, fCodigoCargoTce, rdo("nmCargo").Value, rdo("acumCargo").Value,
                                   rdo("cdRegimeJuridicoCargoTCE").Value,
                                   rdo("CdEscolaridadeCargoTCE").Value, rdo("tpCargo").Value,
                                   rdo("CdFormaProvimentoCargoTCE").Value, rdo("NrCargaHoraria").Value)

            Else
              ' A True from VerificaRegistros keeps the row out of the XML. It adds the single
              ' alterations notice after the loop, however many rows set it.
              erroFormaProvimento = True
            End If
          End If

          Me.BaixaLogica.InsertBaixaLogicaDados(xTmpIdBaixaLogica, BaixaLogica.TIPO_DADO_NORMAL, xTmpReg, xLinha)

          rdo.MoveNext()
        Loop
        rdo.Close()

        If xDadoRetorno Then
          Critica.AddCriticaImpeditiva(Me.Critica.FUNCAO, "Arquivo gerado com sucesso na pasta " & Me.Diretorio)
          xGerouArquivo = True
        Else
          Critica.AddCriticaImpeditiva(Me.Critica.FUNCAO, "Não foram encontradas inclusões no período.")
          xGerouArquivo = False
        End If
        ' This notice is added in addition to the success or no-inclusions message.
        If erroFormaProvimento = True Then
          Critica.AddCriticaImpeditiva(Me.Critica.FUNCAO, "Foram encontradas alterações para no período. Gere o relatório de alterações para verificar.")
        End If

        mGeraArquivoFuncoes = xGerouArquivo

        supCommitTrans()

        Exit Function
      Else
' Reached by a runtime error after On Error is set, or when the query call does not return True.
Trata_Erro:
        supRollback()

        MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)

        Return xGerouArquivo
      End If
    End If

    Return xPodeGerarArquivo

  End Function

  ''' <summary>
  ''' Maps an item code read by ID to a cargo type for Funções: item 2 becomes 1, item 3 becomes 2,
  ''' and any other value becomes 4.
  ''' </summary>
  Public Function buscarTipoCargoFuncaoTCESP(parIdCampo As String) As Short
    ' CLng(Val(...)) lets only a number reach the SQL text. A string that does not start with
    ' digits becomes 0.
    Dim sql As String = "SELECT CD_ITEM FROM eSocial_CampoItem WHERE ID = " & CLng(Val(parIdCampo))

    Dim selecao As SULibrary.clsContainer
    selecao = New SULibrary.clsContainer
    selecao.LoadFromSQL(sql, glbDataBaseODBC, 0, False)

    Dim codigo As Short = selecao.Fields("CD_ITEM").AsInteger
    ' Case Else also covers item codes 0 and 1, so anything outside 2 and 3 returns 4.
    Select Case codigo
      Case 2
        Return 1
      Case 3
        Return 2
      Case Else
        Return 4
    End Select

  End Function


#End Region

End Class
