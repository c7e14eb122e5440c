' Builds the SIPREV financial history XML for the competence month typed in mskdtCompetencia, one
' record per employee row in the form-level recordset snpWork, and saves it as
' HISTORICOFINANCEIRO.XML in the folder held in txtNMArquivo. It first checks the configuration
' tables and every employee, logging each problem under arqHistFinanceiro, and writes nothing if
' any error was logged. It then builds the vinculoFuncional, servidor, cargo and orgao elements
' for each employee. For each employee it also reloads the SiprevVerbas codes into the ArrayN
' buffers and builds the filter string locSqlFicha. After that it calls BuscaValorFicha, whose
' results are read back from the shared locvalorN fields, locFolhaPagamento and locCancela. The
' function returns 0 on every early exit and -1 after a successful save.
Imports Microsoft.VisualBasic.FileSystem
Imports System.Math
Imports Torravo.GP.modComum
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class frmSiprevGeraXML
	Inherits frmBase
	
	''' <summary>
	''' Returns Short: it is set to 0 at the start and only reassigned at the end, so any exit
	''' before the save leaves 0.
	''' </summary>
	Private Function GeraHistoricoFinanceiroXML() As Short
		
		' obj wraps the XML document being built, and every element and attribute is created
		' through it.
		Dim obj As SULibrary.clsXML
		' These are reused as cursors into the tree: each is reassigned for every employee, so an
		' element stays reachable only until the next CriaElemento call that overwrites its
		' variable.
		Dim XMLSubelemento, XMLSubelemento2, XMLSubelemento3, XMLSubelemento4, XMLElemento1, XMLElemento2, XMLElemento3, XMLElemento4, nodeRaiz As System.Xml.XmlElement
		
		obj = New SULibrary.clsXML
		
        Try

            ' pnlAviso shows progress; it is updated again with a running count as records are
            ' written.
            pnlAviso.Caption = "Aguarde... Gerando HistoricoFinanceiro.XML "
            GeraHistoricoFinanceiroXML = 0

            ' locCancela is shared with the rest of the form: 0 means keep going and -1 means
            ' stop, and it is polled inside the main loop.
            locCancela = 0
            LocTotalReg = 0

            obj.CriaDocumento()
            ' This declares ISO-8859-1 encoding for the whole document.
            obj.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")

            ' The root element carries the ns2 prefix, and the next line binds that prefix to the
            ' SIPREV namespace URI.
            nodeRaiz = obj.CriaElemento("ns2:siprev", Nothing, nodeRaiz)
            obj.CriaAtributo(nodeRaiz, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")

            ' ente identifies the employer once per file, using the SIAFI code and CNPJ held in
            ' form fields.
            XMLElemento1 = obj.CriaElemento("ente", Nothing, nodeRaiz)
            obj.CriaAtributo(XMLElemento1, "siafi", CStr(locCdSiafi))
            obj.CriaAtributo(XMLElemento1, "cnpj", LocCNPJ)

            ' snpWork is loaded elsewhere and is walked three times here (two validation passes
            ' and the generation pass), so each pass starts with MoveFirst. An empty recordset is
            ' logged and the file is not produced.
            snpWork.MoveFirst()

            If snpWork.EOF Then
                log.AddMemError(arqHistFinanceiro, "Não há históricos financeiros a gerar.")
                GoTo SaidaFuncao
            End If

            ' Any employment-bond type still mapped to SIPREV code 0 counts as unconfigured, so a
            ' non-empty result aborts the run.
            glbSQL = "select cdvinculoEmpregaticioSiprev from SiprevVinculoEmpregaticio where cdvinculoEmpregaticioSiprev =  0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro

            If Not glbSnapShot.EOF Then
                log.AddMemError(arqHistFinanceiro, "Não foram efetuadas as configurações dos tipos de vínculos.")
                GoTo SaidaFuncao
            End If

            ' Two checks run in order: at least one lotação-to-órgão row must exist, and then none
            ' may still have cdPoder 0.
            glbSQL = "select top 1 * from SiprevOrgaoLotacao  "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro

            If glbSnapShot.EOF Then
                log.AddMemError(arqHistFinanceiro, "Não há Órgãos por Lotação configurados. Processo cancelado.")
                glbSnapShot.Close()
                GoTo SaidaFuncao
            Else
                glbSQL = "select top 1 * from SiprevOrgaoLotacao where cdPoder = 0 "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro

                If Not glbSnapShot.EOF Then
                    log.AddMemError(arqHistFinanceiro, "Existem Órgãos por Lotação que não foram configurados.")
                    glbSnapShot.Close()
                    GoTo SaidaFuncao
                End If
            End If

            ' The first validation pass logs every employee whose cargo has no siprevcargos row
            ' but does not stop. Errors pile up so the user sees them all at once.
            Do While Not snpWork.EOF
                glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro

                If glbSnapShot.EOF Then
                    log.AddMemError(arqHistFinanceiro, "Não foram configurados os dados do Cargo Siprev para o cargo " & snpWork("cdCargo").Value & " - " & modComum.BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCArgo", "dscargo", ""))
                End If

                snpWork.MoveNext()
            Loop

            snpWork.MoveFirst()

            ' The second pass logs employees whose contract lacks the SIPREV functional situation
            ' (indicator 1002). It also only logs.
            Do While Not snpWork.EOF
                If Not funVerificaPreenchimentoSituacaoFuncional1002(snpWork("cdMatricula").Value, snpWork("Sqcontrato").Value) Then
                    log.AddMemError(arqHistFinanceiro, snpWork("cdMatricula").Value & "-" & snpWork("Sqcontrato").Value & "- A Situação Funcional SIPREV não está configurado no registro de contrato do funcionário " & snpWork("NmPessoa").Value)
                End If
                snpWork.MoveNext()
            Loop

            ' The outcome of both passes is decided here: any error logged for this file ends the
            ' function before anything is generated or saved.
            If log.AquivoPossuiLogErro(arqHistFinanceiro) Then
                GoTo SaidaFuncao
            End If

            snpWork.MoveFirst()

            Do While Not snpWork.EOF
                ' locFolhaPagamento is cleared per employee so a value left by the previous
                ' employee's BuscaValorFicha call cannot leak into this record.
                locFolhaPagamento = ""

                ' This processes pending UI events between employees. locCancela is tested right
                ' after, so a change made by an event handler during this call takes effect before
                ' the next record. Cancelling here jumps past the save, so no file is written.
                DoEvents6()

                If locCancela = -1 Then
                    GoTo SaidaFuncao
                Else
                    ' This applies only to employees with a valid retirement date. They are
                    ' skipped entirely, with no element written, when indicator 1002 has sequence
                    ' 2, 9, 11 or 12 and the retirement year-month is before the competence
                    ' year-month. Both sides are YYYYMM strings, so string order matches
                    ' chronological order.
                    If IsDate6(snpWork("dtaposentadoria").Value) Then
                        glbSQL = "select nrsequencia from indicadorfuncionalfuncionario where cdindicador = 1002 " & _
                        " AND cdMatricula =  " & snpWork("cdMatricula").Value & " and sqcontrato = " & snpWork("Sqcontrato").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro

                        If glbSnapShot.EOF = False Then
                            If (glbSnapShot("nrSequencia").Value = 2 Or glbSnapShot("nrSequencia").Value = 9 Or glbSnapShot("nrSequencia").Value = 11 Or glbSnapShot("nrSequencia").Value = 12) And Format6(snpWork("dtaposentadoria").Value, "YYYYMM", 0, 0) < Format6(mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) Then
                                glbSnapShot.Close()
                                GoTo ProxRegWork
                            End If
                        End If
                    End If

                    ' Each employee gets its own historicosFinanceiros element with operacao "I".
                    ' It is created before the termination check further down, so an employee
                    ' excluded there still appears with its vinculoFuncional data but no
                    ' dadosHistoricoFinanceiro.
                    XMLElemento1 = obj.CriaElemento("historicosFinanceiros", Nothing, nodeRaiz)
                    obj.CriaAtributo(XMLElemento1, "operacao", "I")

                    ' glbParametro keeps the contract regime letter for the regime attribute
                    ' below.
                    glbParametro = BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "tpRegimeContrato", "")

                    XMLSubelemento = obj.CriaElemento("vinculoFuncional", Nothing, XMLElemento1)

                    ' All three entry dates come from the same admission date. Each one is left
                    ' out when that field is not a valid date.
                    If IsDate6(snpWork("dtAdmissao").Value) Then
                        obj.CriaAtributo(XMLSubelemento, "dataExercicioCargo", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD", 0, 0))
                    End If

                    If IsDate6(snpWork("dtAdmissao").Value) Then
                        obj.CriaAtributo(XMLSubelemento, "dataIngressoCarreira", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD", 0, 0))
                    End If

                    If IsDate6(snpWork("dtAdmissao").Value) Then
                        obj.CriaAtributo(XMLSubelemento, "dataIngressoOrgao", Format6(snpWork("dtAdmissao").Value, "YYYY-MM-DD", 0, 0))
                    End If

                    obj.CriaAtributo(XMLSubelemento, "matricula", Strings.Left(Trim(snpWork("cdMatricula").Value), 20))
                    ' regime is 2 when the regime letter is "C" or "T". Anything else, including
                    ' an empty lookup, gives 1.
                    obj.CriaAtributo(XMLSubelemento, "regime", CStr(If(glbParametro = "C" Or glbParametro = "T", 2, 1)))

                    ' The indicator 1002 query is run again because glbSnapShot may have been
                    ' closed or replaced since the retirement check. If there is no row,
                    ' situacaoFuncional is simply omitted.
                    glbSQL = "select nrsequencia from indicadorfuncionalfuncionario where cdindicador = 1002 " & _
                     " AND cdMatricula =  " & snpWork("cdMatricula").Value & " and sqcontrato = " & snpWork("Sqcontrato").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro

                    If Not glbSnapShot.EOF Then
                        obj.CriaAtributo(XMLSubelemento, "situacaoFuncional", glbSnapShot("nrSequencia").Value)
                    End If


                    obj.CriaAtributo(XMLSubelemento, "tipoServidor", "1")
                    ' Val turns the mapped SIPREV bond code into a number, so a missing mapping
                    ' becomes 0 instead of failing.
                    obj.CriaAtributo(XMLSubelemento, "tipoVinculo", Val(BuscaDescricao("SiprevVinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "cdvinculoEmpregaticioSiprev", "")))

                    ' The órgão name (cut to 100 characters) and power come from the cargo's
                    ' siprevcargos row. With no row, control jumps to Erro, which skips the save
                    ' and returns 0 for the whole file.
                    glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro
                    If Not glbSnapShot.EOF Then
                        XMLSubelemento2 = obj.CriaElemento("orgao", Nothing, XMLSubelemento)
                        obj.CriaAtributo(XMLSubelemento2, "nome", Strings.Left(Trim(glbSnapShot("dsOrgao").Value), 100))
                        obj.CriaAtributo(XMLSubelemento2, "poder", glbSnapShot("cdPoderOrgao").Value)
                        glbSnapShot.Close()
                    Else
                        GoTo Erro
                    End If

                    ' servidor holds the personal data and is nested under vinculoFuncional. Text
                    ' fields are trimmed and cut to the lengths used here (80 for the name, 20 for
                    ' the RG).
                    XMLElemento2 = obj.CriaElemento("servidor", Nothing, XMLSubelemento)

                    If IsDate6(snpWork("DtNascimento").Value) Then
                        obj.CriaAtributo(XMLElemento2, "dataNascimento", Format6(snpWork("DtNascimento").Value, "YYYY-MM-DD", 0, 0))
                    End If

                    obj.CriaAtributo(XMLElemento2, "nome", Strings.Left(Trim(snpWork("NmPessoa").Value), 80))

                    locString = snpWork("nmMae").Value

                    ' InStr returns the position of the first "€", so a non-zero result is true.
                    ' That single occurrence is replaced by "C" before the name is cut to 50
                    ' characters; any later ones are kept.
                    If InStr(1, locString, "€", vbBinaryCompare) Then
                        locString = Strings.Left(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€", vbBinaryCompare) - 1) & "C" & Mid(snpWork("nmMae").Value, InStr(1, snpWork("nmMae").Value, "€", vbBinaryCompare) + 1)
                    End If
                    obj.CriaAtributo(XMLElemento2, "nomeMae", Trim(Strings.Left(locString, 50)))

                    ' CPF and NIT are written as stored, without trimming or length limits.
                    obj.CriaAtributo(XMLElemento2, "numeroCPF", snpWork("nrCPF").Value)
                    obj.CriaAtributo(XMLElemento2, "numeroNIT", snpWork("nrPis").Value)
                    obj.CriaAtributo(XMLElemento2, "numeroRG", Strings.Left(Trim(snpWork("nrIdentidade").Value), 20))


                    ' cargo and its child carreira both take the cargo description, cut to 60
                    ' characters.
                    XMLSubelemento2 = obj.CriaElemento("cargo", Nothing, XMLSubelemento)

                    obj.CriaAtributo(XMLSubelemento2, "nome", Strings.Left(Trim(modComum.BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dsCargo", "")), 60))

                    XMLSubelemento3 = obj.CriaElemento("carreira", Nothing, XMLSubelemento2)

                    obj.CriaAtributo(XMLSubelemento3, "nome", Strings.Left(Trim(modComum.BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dsCargo", "")), 60))

                    ' The same siprevcargos row is fetched again to repeat the órgão data under
                    ' carreira, with the same jump to Erro when it is missing.
                    glbSQL = "select * from siprevcargos WHERE cdCargo = " & snpWork("cdCargo").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro
                    If Not glbSnapShot.EOF Then
                        XMLSubelemento4 = obj.CriaElemento("orgao", Nothing, XMLSubelemento3)
                        obj.CriaAtributo(XMLSubelemento4, "nome", Strings.Left(Trim(glbSnapShot("dsOrgao").Value), 100))
                        obj.CriaAtributo(XMLSubelemento4, "poder", glbSnapShot("cdPoderOrgao").Value)
                        glbSnapShot.Close()
                    Else
                        GoTo Erro
                    End If

                    ' Every buffer is reset to a single empty slot 0 for each employee. The loop
                    ' below grows them with ReDim Preserve and always writes the new last index,
                    ' so slot 0 is never filled.
                    ReDim Array9(0)
                    ReDim Array10(0)
                    ReDim Array11(0)
                    ReDim Array12(0)
                    ReDim Array13(0)
                    ReDim Array14(0)
                    ReDim Array15(0)
                    ReDim Array16(0)
                    ReDim Array116(0)
                    ReDim Array17(0)
                    ReDim Array18(0)
                    ReDim Array19(0)
                    ReDim Array20(0)

                    ' SiprevVerbas is reread for every employee and sorted by type, then by code.
                    glbSQL = "SELECT * from SiprevVerbas order by cdTipo, cdVerba"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then GoTo Erro

                    Do While Not glbSnapShot.EOF
                        ' Each verba type has its own buffer: 9 to 12 use the same number, 13 to
                        ' Array14, 14 to Array15, 15 to Array16, 16 to Array116, and 17 to 20
                        ' again use the same number. Type 11 is written to both Array11 and
                        ' Array13, and other types are ignored.
                        Select Case glbSnapShot("cdTipo").Value
                            Case 9
                                ReDim Preserve Array9(UBound6(Array9, 1) + 1)
                                Array9(UBound6(Array9, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array9(UBound6(Array9, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array9(UBound6(Array9, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 10
                                ReDim Preserve Array10(UBound6(Array10, 1) + 1)
                                Array10(UBound6(Array10, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array10(UBound6(Array10, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array10(UBound6(Array10, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 11
                                ReDim Preserve Array11(UBound6(Array11, 1) + 1)
                                Array11(UBound6(Array11, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array11(UBound6(Array11, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array11(UBound6(Array11, 1)).campo3 = glbSnapShot("InValor").Value
                                ReDim Preserve Array13(UBound6(Array13, 1) + 1)
                                Array13(UBound6(Array13, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array13(UBound6(Array13, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array13(UBound6(Array13, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 12
                                ReDim Preserve Array12(UBound6(Array12, 1) + 1)
                                Array12(UBound6(Array12, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array12(UBound6(Array12, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array12(UBound6(Array12, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 13
                                ReDim Preserve Array14(UBound6(Array14, 1) + 1)
                                Array14(UBound6(Array14, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array14(UBound6(Array14, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array14(UBound6(Array14, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 14
                                ReDim Preserve Array15(UBound6(Array15, 1) + 1)
                                Array15(UBound6(Array15, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array15(UBound6(Array15, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array15(UBound6(Array15, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 15
                                ReDim Preserve Array16(UBound6(Array16, 1) + 1)
                                Array16(UBound6(Array16, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array16(UBound6(Array16, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array16(UBound6(Array16, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 16
                                ReDim Preserve Array116(UBound6(Array116, 1) + 1)
                                Array116(UBound6(Array116, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array116(UBound6(Array116, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array116(UBound6(Array116, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 17
                                ReDim Preserve Array17(UBound6(Array17, 1) + 1)
                                Array17(UBound6(Array17, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array17(UBound6(Array17, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array17(UBound6(Array17, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 18
                                ReDim Preserve Array18(UBound6(Array18, 1) + 1)
                                Array18(UBound6(Array18, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array18(UBound6(Array18, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array18(UBound6(Array18, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 19
                                ReDim Preserve Array19(UBound6(Array19, 1) + 1)
                                Array19(UBound6(Array19, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array19(UBound6(Array19, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array19(UBound6(Array19, 1)).campo3 = glbSnapShot("InValor").Value
                            Case 20
                                ReDim Preserve Array20(UBound6(Array20, 1) + 1)
                                Array20(UBound6(Array20, 1)).campo1 = glbSnapShot("cdVerba").Value
                                Array20(UBound6(Array20, 1)).campo2 = glbSnapShot("inOperacao").Value
                                Array20(UBound6(Array20, 1)).campo3 = glbSnapShot("InValor").Value
                        End Select
                        glbSnapShot.MoveNext()
                    Loop

                    glbSnapShot.Close()

                    ' This restricts the calculation type to 9, plus 6 when LocNaoTransita13Folha
                    ' is set. The trailing comma is trimmed before closing, for example " AND
                    ' tpCalculo in (9,6)".
                    locSqlFicha = " AND tpCalculo in ("
                    locSqlFicha = locSqlFicha & "9,"
                    If LocNaoTransita13Folha Then
                        locSqlFicha = locSqlFicha & "6,"
                    End If
                    locSqlFicha = Mid(locSqlFicha, 1, Len6(locSqlFicha) - 1)
                    locSqlFicha = locSqlFicha & ")"

                    'Ajustar SQL
                    locSqlFicha = locSqlFicha & " AND Fichafinanceira.cdVerba in ( 0,"
                    ' Codes from all buffers are appended to a list that already starts with "0,".
                    ' That leading 0 keeps the IN list valid when every buffer is empty. Blank
                    ' codes are skipped, and a code in several buffers (every type 11 code) is
                    ' listed more than once.
                    For x = 0 To UBound6(Array9, 1)
                        If Trim(Array9(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array9(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array10, 1)
                        If Trim(Array10(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array10(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array11, 1)
                        If Trim(Array11(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array11(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array12, 1)
                        If Trim(Array12(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array12(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array13, 1)
                        If Trim(Array13(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array13(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array14, 1)
                        If Trim(Array14(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array14(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array15, 1)
                        If Trim(Array15(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array15(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array16, 1)
                        If Trim(Array16(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array16(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array116, 1)
                        If Trim(Array116(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array116(x).campo1 & ","
                        End If
                    Next

                    For x = 0 To UBound6(Array17, 1)
                        If Trim(Array17(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array17(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array18, 1)
                        If Trim(Array18(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array18(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array19, 1)
                        If Trim(Array19(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array19(x).campo1 & ","
                        End If
                    Next
                    For x = 0 To UBound6(Array20, 1)
                        If Trim(Array20(x).campo1) <> "" Then
                            locSqlFicha = locSqlFicha & Array20(x).campo1 & ","
                        End If
                    Next

                    ' Since the list always holds at least "0,", there is always a comma to trim.
                    ' Codes 101 and 205 give " in ( 0,101,205)".
                    locSqlFicha = Mid(locSqlFicha, 1, Len6(locSqlFicha) - 1)
                    locSqlFicha = locSqlFicha & ")"
                    ' The competence "MM/YYYY" is prefixed with day 01 and written as a
                    ' #month/day/year# date literal, so only rows for the first day of that month
                    ' match.
                    locSqlFicha = locSqlFicha & " AND dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    'FIM Ajustar SQL

                    If locCancela = 0 Then

                        ' The employee is included when there is no valid termination date, or
                        ' when it falls on or after the first day of the competence month. Both
                        ' sides are yyyy/mm/dd strings, which compare in date order.
                        If Not IsDate6(snpWork("dtRescisao").Value) OrElse Format6(snpWork("dtRescisao").Value, "yyyy/mm/dd", 0, 0) >= Format6("01/" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "yyyy/mm/dd", 0, 0) Then
                            ' The code that follows reads locCancela, locFolhaPagamento and the
                            ' locvalor fields, so those are the values this call must leave behind
                            ' for the current employee.
                            Call BuscaValorFicha()

                            ' locCancela is checked again after the call. A cancel here leaves the
                            ' loop with Exit Do, which, unlike the cancel check at the top, still
                            ' saves the records written so far.
                            If locCancela = 0 Then

                                XMLSubelemento = obj.CriaElemento("dadosHistoricoFinanceiro", Nothing, XMLElemento1)
                                obj.CriaAtributo(XMLSubelemento, "anoContribuicao", Format6(mskdtCompetencia.FormattedText, "yyyy", 0, 0))
                                obj.CriaAtributo(XMLSubelemento, "mesContribuicao", Format6(mskdtCompetencia.FormattedText, "mm", 0, 0))
                                ' Both contribution bases take the same amount. Only the employer
                                ' contribution is truncated to 2 decimals before formatting, and
                                ' the other amounts are passed on as returned.
                                obj.CriaAtributo(XMLSubelemento, "baseCalculoPatronal", TratarValorDecimal(CDec(locvalor116)))
                                obj.CriaAtributo(XMLSubelemento, "baseCalculoSegurado", TratarValorDecimal(CDec(locvalor116)))
                                ' compoeMediaBeneficio and decimoTerceiroSalario are fixed at 1
                                ' and 0 for every record.
                                obj.CriaAtributo(XMLSubelemento, "compoeMediaBeneficio", 1)
                                obj.CriaAtributo(XMLSubelemento, "contribPatronal", TratarValorDecimal(CDec(TruncaDecimal(locvalor12, 2))))
                                obj.CriaAtributo(XMLSubelemento, "contribSegurado", TratarValorDecimal(CDec(locvalor11)))
                                obj.CriaAtributo(XMLSubelemento, "decimoTerceiroSalario", 0)
                                obj.CriaAtributo(XMLSubelemento, "devolucaoContrib", TratarValorDecimal(CDec(locvalor14)))
                                obj.CriaAtributo(XMLSubelemento, "diferencaContrib", TratarValorDecimal(CDec(locvalor15)))

                                ' When BuscaValorFicha leaves no payroll identifier, the
                                ' competence digits formatted as six characters are used. Either
                                ' way the value is cut to 15 characters.
                                If locFolhaPagamento = "" Then
                                    locFolhaPagamento = Format6(mskdtCompetencia.Text, "000000", 0, 0)
                                End If
                                obj.CriaAtributo(XMLSubelemento, "folhaPagamento", Strings.Left(locFolhaPagamento, 15))
                                obj.CriaAtributo(XMLSubelemento, "remuneracaoBruta", TratarValorDecimal(CDec(locvalor9)))
                                obj.CriaAtributo(XMLSubelemento, "remuneracaoCargo", TratarValorDecimal(CDec(locvalor19)))
                                obj.CriaAtributo(XMLSubelemento, "remuneracaoContrib", TratarValorDecimal(CDec(locvalor20)))
                                ' LocTotalReg counts only employees that received a
                                ' dadosHistoricoFinanceiro element. Skipped, terminated and
                                ' cancelled ones are not counted.
                                LocTotalReg = LocTotalReg + 1
                                pnlAviso.Caption = "Aguarde...Gerando HistoricoFinanceiro XML " & Format6(LocTotalReg, "00000", 0, 0)
                            Else
                                Exit Do
                            End If
                        End If
                    Else
                        ' The outer locCancela test also leaves the loop and still reaches the
                        ' save.
                        Exit Do
                    End If
                End If
' The retirement skip jumps here, so the skipped employee's record is advanced past without any
' element being created.
ProxRegWork:
                snpWork.MoveNext()
            Loop

            ' A backslash is added only when the chosen folder does not already end with one, so
            ' the file name always joins cleanly.
            If Strings.Right(txtNMArquivo.Text, 1) = "\" Then
                obj.SalvaDocumento(txtNMArquivo.Text & "HISTORICOFINANCEIRO.XML")
            Else
                obj.SalvaDocumento(txtNMArquivo.Text & "\HISTORICOFINANCEIRO.XML")
            End If

            ' The document is released only on this path. Early exits and exceptions leave obj to
            ' go out of scope without this call.
            obj.DestroiDocumento()
            obj = Nothing

            ' Assigning True to a Short gives -1, so success returns -1, while every other exit
            ' keeps the 0 set at the start.
            GeraHistoricoFinanceiroXML = True

        Catch ex As Exception
        End Try
		
' Both labels fall straight through to the end of the function, so GoTo Erro and GoTo SaidaFuncao
' differ only in name. Each returns whatever value was assigned last, which is 0 unless the save
' completed.
Erro: 
		
SaidaFuncao: 
		
	End Function
End Class
