' Builds SQL filter fragments and runs small lookups, mostly against the main database handle
' glbDataBaseODBC through supCreateRecordset, and shows failures with supSMsgBox. The shared
' global glbPlataforma picks the SQL dialect: 1 for the Access-style engine, 2 and 3 as labelled
' inline. Several functions build their query in the shared glbSQL buffer, so each call overwrites
' the previous text. funAbreBancoDadosODBCTL reads an INI file to open the secondary connection
' and set glbPlataformaLC. funTemContratoCredenciamentoProcesso opens a second database through
' supAbreBancoDadosODBC and checks both databases. The other functions either convert a contract
' record or join query rows into a list.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Imports VisualBasic6_Support
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Module modLCLIB
   '--------------------------------------------------------------------------------
   '--------------------------------------------------------------------------------
   Public Function funMontaSqlSumulaProcesso(ByVal parSumula As String, Optional ByVal parPesquisa As Boolean = False) As String
      '-------------------------------------------------------------------
      On Error GoTo TrataErro
      '-------------------------------------------------------------------
      Dim vsSQL As String
      Dim vsWhere As String
      Dim CampoObjeto As String
      Dim CampoAntDtIni As String
      Dim pos1 As String
      Dim pos As Integer
      '*** rotina recebe parametro do usuario "pesquisa" para definir se
      '    deve ou nao retirar a mascara do acento.
      '    pois, ao se pesquisar por "SERV"ICO                -> "SERV" sem NULL no final
      '            eh chamada a funcao com "parPesquisa=true" -> "SERV" sem NULL no final
      '-------------------------------------------------------------------
      ' Inicializar variáveis
      CampoObjeto = ""
      vsWhere = ""
      CampoAntDtIni = ""
      '*** sumula recebe, em CampoObjeto, os dois campo em coluna
      '    na montagem do SQL do pesquisa, os campos aparecem em linha, usando a
      '    rotina @supCampoConcatenado()
      If parPesquisa Then
         ' Search mode (parPesquisa) filters on the dsPesquisa/daPesquisa pair, otherwise on
         ' dsObjeto/daObjeto. On platform 3 both columns are wrapped in UPPER so the match ignores
         ' case.
         If glbPlataforma = 3 Then
            CampoObjeto = "UPPER(dsPesquisa)"
            CampoAntDtIni = "UPPER(daPesquisa)"
         Else
            CampoObjeto = "dsPesquisa"
            CampoAntDtIni = "daPesquisa"
         End If
      Else
         If glbPlataforma = 3 Then
            CampoObjeto = "UPPER(dsObjeto)"
            CampoAntDtIni = "UPPER(daObjeto)"
         Else
            CampoObjeto = "dsObjeto"
            CampoAntDtIni = "daObjeto"
         End If
      End If
      vsWhere = ""
      '-------------------------------------------------------------------
      If Trim(parSumula) = "*" Then
         ' A "*" filter keeps rows where either column is non-blank. parSumula is then cleared, so
         ' no LIKE clause is added after it. On platform 1 with no search mode, this returns `
         ' (((trim(dsObjeto) <> "") OR  (trim(daObjeto) <> ""))` once the closing parenthesis is
         ' added below.
         If glbPlataforma = 1 Then    'SQL AUTO
            vsWhere = "(((trim(" & CampoObjeto & ") <> """")"
            vsWhere = vsWhere & " OR  (trim(" & CampoAntDtIni & ") <> """"))"
         ElseIf glbPlataforma = 2 Then 'ORACLE
            vsWhere = " ((TRIM(CAST(" & CampoObjeto & " AS VARCHAR(1000))) <> """")"
            vsWhere = vsWhere & " OR  (TRIM(CAST(" & CampoAntDtIni & " AS VARCHAR(1000))) <> """")"
         ElseIf glbPlataforma = 3 Then 'SQL SERVER
            vsWhere = " (((TRIM(UPPER(" & CampoObjeto & ")) <> '')"
            vsWhere = vsWhere & " OR  (TRIM(UPPER(" & CampoAntDtIni & ")) <> ''))"
         End If
         '-------------------------------------------------------------------
         parSumula = ""
         '-------------------------------------------------------------------
      ElseIf glbPlataforma <> 3 Then
         '-------------------------------------------------------------------
         If Trim(parSumula) = "#" Then
            ' "#" asks for rows holding a digit. Access-style LIKE uses # as its one-digit
            ' wildcard, and other engines use the [0-9] class. Platform 3 skips this branch, so
            ' there "#" is searched as plain text.
            If glbPlataforma = 1 Then    'SQL AUTO
               vsWhere = " (((" & CampoObjeto & ") LIKE ""*#*"")"
               vsWhere = vsWhere & " OR ((" & CampoAntDtIni & ") LIKE ""*#*"")"
            Else
               vsWhere = " (((" & CampoObjeto & ") LIKE ""%[0-9]%"")"
               vsWhere = vsWhere & " OR ((" & CampoAntDtIni & ") LIKE ""%[0-9]%"")"
            End If
            '-------------------------------------------------------------------
            parSumula = ""
            '-------------------------------------------------------------------
         End If
      End If
      '*** monto o SQL com cada uma das palavras(pos1)
      pos1 = Replace(UCase(parSumula), """", """""")
      '-------------------------------------------------------------------
      If pos1 <> "" Then
         If vsWhere <> "" Then
            If glbPlataforma <> 3 Then
               vsWhere = vsWhere & " AND (" & CampoObjeto & " LIKE ""*" & pos1 & "*"" OR"
               vsWhere = vsWhere & " " & CampoAntDtIni & " LIKE ""*" & pos1 & "*"")"
            Else
               vsWhere = vsWhere & " AND (UPPER(" & CampoObjeto & ") LIKE ""*" & pos1 & "*"" OR"
               vsWhere = vsWhere & " UPPER(" & CampoAntDtIni & ") LIKE ""*" & pos1 & "*"")"
            End If
         Else
            ' pos1 is the filter in upper case with each double quote doubled, so a typed quote
            ' stays inside the quoted literal (ab"c becomes AB""C). The filter is matched anywhere
            ' in either column. Example, platform 1 with "abc": ` ((dsObjeto LIKE "*ABC*" OR
            ' daObjeto LIKE "*ABC*"))` after the final parenthesis.
            If glbPlataforma <> 3 Then
               vsWhere = " ((" & CampoObjeto & " LIKE ""*" & pos1 & "*"""
               vsWhere = vsWhere & " OR " & CampoAntDtIni & " LIKE ""*" & pos1 & "*"")"
            Else
               vsWhere = " ((UPPER(" & CampoObjeto & ") LIKE ""*" & pos1 & "*"""
               vsWhere = vsWhere & " OR UPPER(" & CampoAntDtIni & ") LIKE ""*" & pos1 & "*"")"
            End If
         End If
      End If
      '----------------------------------------------------------------------------
      If vsWhere <> "" Then
         ' Adds the final closing parenthesis that each branch above leaves open. When no clause
         ' was built, for example on a blank filter, the function result is never assigned and the
         ' call returns Nothing.
         vsWhere = vsWhere & ")"
         funMontaSqlSumulaProcesso = vsWhere
      End If
      '----------------------------------------------------------------------------
      Exit Function
      '----------------------------------------------------------------------------
TrataErro:
      ' The error handler restores the default cursor and lets supVerificaErro decide the outcome.
      ' Code 1 re-runs the failing statement through Resume, code 2 calls supLimpaForm(Nothing),
      ' and any other code leaves the function with whatever result has been set.
      Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Select Case supVerificaErro(Err)
         Case 1
            Resume
         Case 2
            supLimpaForm(Nothing)
         Case Else
      End Select
      '----------------------------------------------------------------------------
   End Function
   '----------------------------------------------------------------------------------------------------------------
   ' CAMPO ADICIONAL UTILIZADO PARA IDENTIFICAR OS RECURSOS QUE SERÃO UTILIZADOS
   ' PARA PAGAMENTO DOS CONTRATOS (CONTRATO POR RECURSOS), ESTA DEFINIÇÃO VEM DO PROGRAMA DE DESPESAS (LOA)
   '----------------------------------------------------------------------------------------------------------------
   Public Function ProcuraDetalhamentoFonteRecurso(ByVal pdtAnoDespesa As String,
                                                                 ByVal pcdDespesa As String) As String
      'Identifica o Fonte Recurso cadastrado no Programa de Despesa
      '----------------------------------------------------------------------------------------------------------------

      Dim rsDespesa As DAORecordset
      Dim vsSQL As String

      Try
         ProcuraDetalhamentoFonteRecurso = ""

         ' Reads cdAplicacao for one expense year and code. Both values are placed unquoted in the
         ' SQL, so they must be numeric text.
         vsSQL = "SELECT cdAplicacao FROM Despesa "
         vsSQL = vsSQL & " WHERE dtAno = " & pdtAnoDespesa & " And cdDespesa = " & pcdDespesa

         ' If the recordset cannot be opened the result stays "". When several rows match, only
         ' the first row's code is returned.
         If Not supCreateRecordset(vsSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsDespesa) Then
            Exit Function
         End If

         If Not rsDespesa.EOF Then
            ProcuraDetalhamentoFonteRecurso = rsDespesa!cdAplicacao.Value
         End If

         rsDespesa.Close()

      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Function

   '--------------------------------------------------------------------------------
   Public Function funAbreBancoDadosODBCTL(ByVal parINI As String, Optional ByVal parSecaoODBC As String = "ODBC") As Short
      '--------------------------------------------------------------------------------
      Dim vsConstante As String
      Dim vsCaminhoODBC As String
      Dim vsRetorno As Short
      Dim vsLinha As String
      Dim vsUsuario As String
      Dim vsSenha As String
      '--------------------------------------------------------------------------------------------------------------
      On Error GoTo TrataErro
      funAbreBancoDadosODBCTL = 0
      '--------------------------------------------------------------------------------------------------------------
      If InStr(parINI, "\") > 0 Then
         vsCaminhoODBC = parINI
      Else
         ' A name with no backslash is resolved against the application folder, adding a separator
         ' only when the path lacks one. For example, folder path ...\App and parINI x.ini give
         ' ...\App\x.ini.
         vsCaminhoODBC = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & parINI
      End If
      '--------------------------------------------------------------------------------------------------------------
      vsLinha = Space(128)
      ' GetPrivateProfileString returns the number of characters copied into the 128-space buffer.
      ' Left(vsLinha, vsRetorno) therefore drops the unused padding.
      vsRetorno = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", vsLinha, 128, vsCaminhoODBC)
      '--------------------------------------------------------------------------------------------------------------
      If vsRetorno > 0 Then
         ' A missing PLATAFORMA key defaults to 1, and platform 1 skips the ODBC connection below
         ' entirely.
         glbPlataformaLC = CShort(Left(vsLinha, vsRetorno))
      Else
         glbPlataformaLC = 1
      End If
      '--------------------------------------------------------------------------------------------------------------
      If glbPlataformaLC <> 1 Then
         ' Builds a DAO ODBC connect string of the form ODBC;DSN=..;DATABASE=..;UID=..;PWD=..;
         ' from the given section. Keys that are absent are left out, except PWD, which is always
         ' written, even when empty.
         vsConstante = "ODBC;"
         vsLinha = Space(128)
         vsRetorno = GetPrivateProfileString(parSecaoODBC, "DSN", "", vsLinha, 128, vsCaminhoODBC)
         If vsRetorno > 0 Then
            vsConstante = vsConstante & "DSN=" & Left(vsLinha, vsRetorno) & ";"
         End If
         '-----------------------------------------------------------------------------------------------------------
         vsLinha = Space(128)
         vsRetorno = GetPrivateProfileString(parSecaoODBC, "DATABASE", "", vsLinha, 128, vsCaminhoODBC)
         If vsRetorno > 0 Then
            vsConstante = vsConstante & "DATABASE=" & Left(vsLinha, vsRetorno) & ";"
         End If
         '-----------------------------------------------------------------------------------------------------------
         vsLinha = Space(128)
         vsRetorno = GetPrivateProfileString(parSecaoODBC, "UID", "", vsLinha, 128, vsCaminhoODBC)
         If vsRetorno > 0 Then
            vsUsuario = Left(vsLinha, vsRetorno)
            vsConstante = vsConstante & "UID=" & vsUsuario & ";"
         End If
         '-----------------------------------------------------------------------------------------------------------
         vsLinha = Space(128)
         vsRetorno = GetPrivateProfileString(parSecaoODBC, "PWD", "", vsLinha, 128, vsCaminhoODBC)
         If vsRetorno > 0 Then
            ' The stored password is passed through supDescriptografaXOR with the user name read
            ' just above as its second argument. This means UID must be read before PWD.
            vsSenha = supDescriptografaXOR(Left(vsLinha, vsRetorno), vsUsuario)
            vsConstante = vsConstante & "PWD=" & vsSenha & ";"
         Else
            vsConstante = vsConstante & "PWD=;"
         End If
         '-----------------------------------------------------------------------------------------------------------
         On Error Resume Next
         ' Errors are suppressed only around OpenDatabase. A failure leaves the function with
         ' result 0 and no message shown.
         Integra.glbDataBaseODBCTL = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, vsConstante)
         If Err.Number > 0 Then
            Exit Function
         End If
         On Error GoTo 0
      End If
      On Error GoTo TrataErro
      '--------------------------------------------------------------------------------------------------------------
      glbSQL = "SET LANGUAGE us_english"
      ' Runs SET LANGUAGE us_english on the secondary connection, which sets the session language
      ' that SQL Server uses for date parsing. On platform 1 this uses whatever glbDataBaseODBCTL
      ' already holds, because it is not opened above.
      If Not supCreateRecordset(glbSQL, 128, glbDatabase, Integra.glbDataBaseODBCTL, 4, glbPlataformaLC) Then
         Exit Function
      End If
      '--------------------------------------------------------------------------------------------------------------
      funAbreBancoDadosODBCTL = True
      '--------------------------------------------------------------------------------------------------------------
      Exit Function
' Any other error shows the translated message and returns 0. On success the result was set to
' True, which a Short stores as -1.
TrataErro:
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      Exit Function
   End Function
   '------------------------------------------------------------------------------------------------------
   'Evento    : Função para verificar se o processo é de Credenciamento oriundo de Chamamento
   '------------------------------------------------------------------------------------------------------
   Public Function funProcessoCredenciamentoChamamento(ByVal pdtAnoProcesso As String, _
                    ByVal pNrProcesso As String, _
                    ByVal pcdTipoProcesso As String, _
                    ByVal pcdTipoModalidade As String) As Boolean

      '--------------------------------------------------------------------------------
      Dim rsProcessoLicitatorio As DAORecordset

      Try
         funProcessoCredenciamentoChamamento = False

         ' The query matches the process by its four key parts and only when inCredenciamento is
         ' -1, the DAO value for True. Any returned row therefore means the process is a
         ' credentialing process.
         glbSQL = "SELECT inCredenciamento FROM ProcessoLicitatorio "
         glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
         glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
         glbSQL = glbSQL & " AND cdTipoProcesso = " & pcdTipoProcesso
         glbSQL = glbSQL & " AND cdTipoModalidade = " & pcdTipoModalidade
         glbSQL = glbSQL & " AND inCredenciamento = -1"

         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsProcessoLicitatorio) Then
            Exit Function
         End If

         If rsProcessoLicitatorio.RecordCount > 0 Then
            funProcessoCredenciamentoChamamento = True
         End If

         rsProcessoLicitatorio.Close()

      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Function
   'Função que recupera se Existe Instrumento Contratual de Credenciamento cadastrado no MELVIREN
   Public Function funTemContratoCredenciamentoProcesso(ByVal pardtAnoProcesso As Short, _
                                                        ByVal parNrProcesso As Integer) As Boolean
      Dim RsContrato As DAORecordset
      Dim rslocal As DAORecordset
      Dim rsForn As DAORecordset
      Dim vsMsg As String
      Dim vscaminho As Object
      Try
         funTemContratoCredenciamentoProcesso = False
         vsMsg = ""

         ' Pega o caminho do Local
         glbSQL = " SELECT DSVALOR FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoMELVIREN' "
         ' The stored path under the CaminhoMELVIREN key must be non-blank for the check to run.
         ' Otherwise the function returns False without querying contracts.
         If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rslocal) Then
            Exit Function
         End If
         ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
         '''                MONTA CAMINHO
         ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
         If Not rslocal.EOF Then
            If rslocal!dsValor.Value <> "" Then
               ' Outside the desktop environment, the application path from supCaminhoAplicacao
               ' replaces the stored one. The INI file is then taken from that folder and opened
               ' with section ODBC32 into glbDatabaseODBCIAPR.
               vscaminho = If(Not supAmbienteDesktop(), supCaminhoAplicacao(), rslocal!dsValor.Value)
               If Not supAbreBancoDadosODBC(vscaminho + (If(Right((vscaminho), 1) = "\", "", "\")) & "MELVIREN.INI", "ODBC32", _
                              glbDatabaseODBCIAPR) Then
                  Exit Function
               End If
               ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
               '''          BUSCA CONTRATOS CADASTRADOS NO MELVIREN
               ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
               glbSQL = "SELECT cdFornecedor"
               glbSQL = glbSQL & " FROM LC_ContratoCredenciamento "
               glbSQL = glbSQL & " WHERE tpInstrumentoContratual = 1"
               glbSQL = glbSQL & " AND dtAnoProcesso = " & pardtAnoProcesso
               glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
               ' Only type 1 instruments for this process year and number are listed, read from
               ' the second database opened above.
               If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDatabaseODBCIAPR, 2, glbPlataforma, RsContrato) Then
                  Exit Function
               End If

               If Not RsContrato.EOF Then
                  ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                  '''          BUSCA FORNECEDOR
                  ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                  vsMsg = "Existe Contrato de Credenciamento cadastrado no MELVIREN para o(s) seguinte(s) fornecedor(es):" + (Chr(13) + (Chr(10)))
                  ' The result becomes True as soon as one contract row exists. Any later failure
                  ' to look up a supplier exits with True and shows no warning.
                  funTemContratoCredenciamentoProcesso = True
                  Do While Not RsContrato.EOF
                     ' Each supplier code from the second database is looked up by name in the
                     ' main database. A code with no match there is left out of the message, but
                     ' the result is still True.
                     glbSQL = "SELECT nmFantasia FROM FORNECEDOR WHERE CDFORNECEDOR = " & RsContrato!cdFornecedor.Value
                     If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsForn) Then
                        Exit Function
                     End If
                     If Not rsForn.EOF Then
                        vsMsg &= RsContrato!cdFornecedor.Value & " - " & rsForn!nmFantasia.Value & (Chr(13) + (Chr(10)))
                     End If
                     rsForn.Close()
                     RsContrato.MoveNext()
                  Loop
                  vsMsg += "Não é permitida a exclusão da Habilitação."
                  supSMsgBox(vsMsg, vbExclamation)
               End If
               RsContrato.Close()
            End If
         End If
      Catch ex As System.Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Function
   '--------------------------------------------------------------------------------
   Public Function funConverteTypeInstrumentoContratual(ByRef pInstrumentoContratual As typInstrumentoContratual) As typInstrumentoContratual2
      '--------------------------------------------------------------------------------
      Dim InstrumentoContratual2 As typInstrumentoContratual2

      With pInstrumentoContratual
         ' Copies each header field one to one into the second record layout.
         InstrumentoContratual2.cdFornecedor = .cdFornecedor
         InstrumentoContratual2.cdLocalEntrega = .cdLocalEntrega
         InstrumentoContratual2.cdTipoContratoTCE = .cdTipoContratoTCE
         InstrumentoContratual2.cdTipoProcesso = .cdTipoProcesso
         InstrumentoContratual2.cdUnidadeGestora = .cdUnidadeGestora
         InstrumentoContratual2.dsMotivo = .dsMotivo
         InstrumentoContratual2.dsPrazoExecucaoTCE = .dsPrazoExecucaoTCE
         InstrumentoContratual2.dtAnoInstrumentoContratual = .dtAnoInstrumentoContratual
         InstrumentoContratual2.dtAnoPedido = .dtAnoPedido
         InstrumentoContratual2.DtAnoProcesso = .DtAnoProcesso
         InstrumentoContratual2.dtEntrega = .dtEntrega
         InstrumentoContratual2.dtInstrumentoContratual = .dtInstrumentoContratual
         InstrumentoContratual2.idTipoEmpenho = .idTipoEmpenho
         InstrumentoContratual2.inRegistroPreco = .inRegistroPreco
         InstrumentoContratual2.nrInstrumentoContratual = .nrInstrumentoContratual
         InstrumentoContratual2.nrOrdem = .nrOrdem
         InstrumentoContratual2.nrPedido = .nrPedido
         InstrumentoContratual2.NrProcesso = .NrProcesso
         InstrumentoContratual2.nrSequencia = .nrSequencia
         InstrumentoContratual2.tpInstrumentoContratual = .tpInstrumentoContratual
         ' ReDim Empenhos(1) creates indices 0 and 1. The single commitment taken from the flat
         ' record goes into element 1, and element 0 keeps its default values.
         ReDim InstrumentoContratual2.Empenhos(1)
         InstrumentoContratual2.Empenhos(1).cdOrgaoReduzido = .cdOrgaoReduzido
         InstrumentoContratual2.Empenhos(1).dtAnoEmpenho = .dtAnoEmpenho
         InstrumentoContratual2.Empenhos(1).nrEmpenho = .nrEmpenho
      End With

      ' Returns the result of Clone on the filled record rather than the local variable itself.
      Return InstrumentoContratual2.Clone()

   End Function
   '--------------------------------------------------------------------------------
   Public Function funRetornaUGsSeqDireta(ByVal pardtAno As Short, _
                                          ByVal partpInstrumentoContratual As Short) As String
      '--------------------------------------------------------------------------------
      Dim rsUnidadeGestora As DAORecordset
      Dim vsUGsSeqDireta As String
      vsUGsSeqDireta = ""

      ' Selects the management units for the given year and instrument type that use direct
      ' numbering (idSequenciaPropria = 'N'). Only units where the current user glbCdUsuario has
      ' permission -1 are included. If the query fails, the function exits early and returns
      ' Nothing.
      If Not supCreateRecordset("          SELECT UG.cdUnidadeGestora " & _
               " FROM PARAMETROSUGCONTRATO UG" & _
               " INNER JOIN PERMISSAOUSUARIOxUG PERM" & _
               "    ON PERM.cdUnidadeGestora = UG.cdUnidadeGestora" & _
               " WHERE UG.dtAno = " & CStr(pardtAno) & _
               "   AND UG.tpInstrumentoContratual = " & CStr(partpInstrumentoContratual) & _
               "   AND UG.idSequenciaPropria = 'N' " & _
               "   AND PERM.cdUsuario = " & CStr(glbCdUsuario) & _
               "   AND PERM.InPossuiPermissao = -1", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsUnidadeGestora) Then
         Exit Function
      End If

      Do While Not rsUnidadeGestora.EOF
         ' Every code is followed by a comma, and the trailing comma is removed after the loop.
         vsUGsSeqDireta = vsUGsSeqDireta & rsUnidadeGestora!cdUnidadeGestora.Value & ","
         rsUnidadeGestora.MoveNext()
      Loop

      rsUnidadeGestora.Close()

      If VB6Methods.Len6(vsUGsSeqDireta) > 0 Then
         ' Removes the last comma. For example, rows 10 and 20 give "10,20", and no rows give "".
         vsUGsSeqDireta = Left(vsUGsSeqDireta, VB6Methods.Len6(vsUGsSeqDireta) - 1)
      End If

      Return vsUGsSeqDireta

   End Function
End Module
