' Reads payroll data from the company database and turns it into the values and codes used by an
' XML export, alongside form logic that validates the inputs and the output file. The query
' helpers all run through supCreateRecordset into the class's shared recordset snpWk. Each helper
' reopens it, so one helper must finish reading before another is called. The sum helpers keep
' running totals in class fields and return them as text. The lookup helpers return fixed text
' codes, with a zero-like or empty string when the query fails or finds nothing. The form helpers
' read and store the entity code, check the period and file name, and switch the option check
' boxes by the period's year.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraArquivoTCERO
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Check boxes whose Value (1 checked, 0 unchecked) and Enabled states are set together by
    ''' HabilitaPessoalAtivos, so the five older options and ChkPessoalAtivos are never enabled at
    ''' the same time.
    ''' </summary>
    Public WithEvents ChkPessoal As ISUCheckBox
    Public WithEvents ChkSubsidio As ISUCheckBox
    Public WithEvents chkDependentePensionista As ISUCheckBox
    Public WithEvents chkEstruturaLegal As ISUCheckBox
    Public WithEvents chkFichaFinanceira As ISUCheckBox
    Public WithEvents ChkPessoalAtivos As ISUCheckBox

    ''' <summary>
    ''' Sums the contract-salary pay items of one contract for one competence month and year, both
    ''' into the shared field glfCalculoSalario and as the returned string.
    ''' </summary>
    Private Function FunCalculoSalarioContratual(parcdMatricula, parsqContrato, ParMes, ParAno) As String

        ' The field is reset first because the loop only adds to it; without the reset the
        ' previous contract's total would carry over.
        glfCalculoSalario = 0

        ' The GROUP BY over every selected column collapses rows that are identical in item, value
        ' type and both amounts, so such duplicates count once.
        If Not supCreateRecordset(" SELECT PELDEVEXVerbasSalarioContratual.CdVerba, PELDEVEXVerbasSalarioContratual.Invalor, " & _
                                  "        FICHAFINANCEIRA.vlIntegral, FICHAFINANCEIRA.vlMensal " & _
                                  "    FROM PELDEVEXVerbasSalarioContratual, FichaFinanceira " & _
                                  "    WHERE PELDEVEXVerbasSalarioContratual.CdVerba = FICHAFINANCEIRA.cdVerba " & _
                                  "        AND FICHAFINANCEIRA.cdMatricula = " & CStr(parcdMatricula) & _
                                  "        AND FICHAFINANCEIRA.sqcontrato = " & CStr(parsqContrato) & _
                                  "        AND MONTH(FICHAFINANCEIRA.dtcompetencia) = " & ParMes & _
                                  "        AND YEAR(FICHAFINANCEIRA.dtcompetencia) = " & ParAno & _
                                  "    GROUP BY PELDEVEXVerbasSalarioContratual.cdVerba,PELDEVEXVerbasSalarioContratual.Invalor,FichaFinanceira.vlIntegral,FichaFinanceira.vlMensal", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            ' A failed query yields the text "00", not a number computed from data.
            Return "00"
        End If

        If snpWk.RecordCount > 0 Then

            snpWk.MoveFirst()

            While Not snpWk.EOF
                ' The item's InValor flag picks the amount column: "VM" (any case, after UCase)
                ' takes vlMensal, and every other flag takes vlIntegral. For example, a "VM" row
                ' with vlMensal 1500 plus another row with vlIntegral 300 gives "1800".
                Select Case UCase(snpWk("InValor").Value)
                    Case "VM"
                        ' Null or non-numeric amounts are skipped rather than raising an error, so
                        ' they simply add nothing.
                        If Not IsNull(snpWk("vlMensal").Value) Then
                            If VB6Methods.IsNumeric6(snpWk("vlMensal").Value) Then
                                glfCalculoSalario += snpWk("vlMensal").Value
                            End If
                        End If
                    Case Else
                        If Not IsNull(snpWk("vlIntegral").Value) Then
                            If VB6Methods.IsNumeric6(snpWk("vlIntegral").Value) Then
                                glfCalculoSalario += snpWk("vlIntegral").Value
                            End If
                        End If
                End Select
                snpWk.MoveNext()
            End While
        Else

            ' With no matching rows the method returns "0" straight away, without reaching the
            ' Close below.
            Return CStr(glfCalculoSalario)
        End If

        snpWk.Close()

        Return CStr(glfCalculoSalario)

    End Function


    ''' <summary>
    ''' Translates a vinculo code into the export's legal-regime code through the
    ''' PELDEVEXDeParaRegimeJuridico mapping table. A mapped value of 4 gives "01" and 5 gives "02".
    ''' Anything else, no row, or a failed query gives an empty string.
    ''' </summary>
    Private Function FunRegimeJuridico(ParcdVinculo) As String

        If Not supCreateRecordset(" SELECT CdRegimeJuridicoPELDEVEX " & _
                                  "    FROM PELDEVEXDeParaRegimeJuridico " & _
                                  "    WHERE CdVinculoGP = " & ParcdVinculo, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            Return ""
        End If

        If snpWk.RecordCount > 0 Then

            snpWk.MoveFirst()

            ' Only the first matching row is examined, even if the mapping table holds several
            ' rows for the same vinculo.
            If snpWk("cdRegimeJuridicoPELDEVEX").Value = 4 Then
                snpWk.Close()
                Return "01"
            ElseIf snpWk("cdRegimeJuridicoPELDEVEX").Value = 5 Then
                snpWk.Close()
                Return "02"
            End If

        End If

        snpWk.Close()

        Return ""

    End Function

    ''' <summary>
    ''' Works the same way as FunCalculoSalarioContratual but over the overtime pay items, totalling
    ''' into glfCalculoHorasExtras.
    ''' </summary>
    Private Function FunCalculoHorasExtras(parcdMatricula, parsqContrato, ParMes, ParAno) As String

        glfCalculoHorasExtras = 0

        ' There is no GROUP BY here, so every joined row is added, including rows that repeat the
        ' same item and amounts.
        If Not supCreateRecordset(" SELECT PELDEVEXVerbasHoraExtra.CdVerba, PELDEVEXVerbasHoraExtra.Invalor, " & _
                                  "        FICHAFINANCEIRA.vlIntegral, FICHAFINANCEIRA.vlMensal " & _
                                  "    FROM PELDEVEXVerbasHoraExtra, FichaFinanceira " & _
                                  "    WHERE PELDEVEXVerbasHoraExtra.CdVerba = FICHAFINANCEIRA.cdVerba " & _
                                  "        AND FICHAFINANCEIRA.cdMatricula = " & CStr(parcdMatricula) & _
                                  "        AND FICHAFINANCEIRA.sqcontrato = " & CStr(parsqContrato) & _
                                  "        AND MONTH(FICHAFINANCEIRA.dtcompetencia) = " & ParMes & _
                                  "        AND YEAR(FICHAFINANCEIRA.dtcompetencia) = " & ParAno, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            Return "00"
        End If

        If snpWk.RecordCount > 0 Then

            snpWk.MoveFirst()

            While Not snpWk.EOF
                Select Case UCase(snpWk("InValor").Value)
                    Case "VM"
                        If Not IsNull(snpWk("vlMensal").Value) Then
                            If VB6Methods.IsNumeric6(snpWk("vlMensal").Value) Then
                                glfCalculoHorasExtras += snpWk("vlMensal").Value
                            End If
                        End If
                    Case Else
                        If Not IsNull(snpWk("vlIntegral").Value) Then
                            If VB6Methods.IsNumeric6(snpWk("vlIntegral").Value) Then
                                glfCalculoHorasExtras += snpWk("vlIntegral").Value
                            End If
                        End If
                End Select
                snpWk.MoveNext()
            End While
        Else

            Return CStr(glfCalculoHorasExtras)
        End If

        snpWk.Close()

        Return CStr(glfCalculoHorasExtras)

    End Function

    ''' <summary>
    ''' Totals the pay items listed in PELDEVEXVerbasAbateTeto for the contract and month, using the
    ''' same VM/integral choice as the other sums.
    ''' </summary>
    Private Function FunCalculoAbateTeto(parcdMatricula, parsqContrato, ParMes, ParAno) As String

        ' Resets and accumulates into glfCalculoHorasExtras, the same field FunCalculoHorasExtras
        ' uses, so calling this afterwards replaces that stored total.
        glfCalculoHorasExtras = 0

        ' DISTINCT drops rows that are identical across all four columns before they are summed.
        If Not supCreateRecordset(" SELECT distinct PELDEVEXVerbasAbateTeto.CdVerba, PELDEVEXVerbasAbateTeto.Invalor, " & _
                                  "        FICHAFINANCEIRA.vlIntegral, FICHAFINANCEIRA.vlMensal " & _
                                  "    FROM PELDEVEXVerbasAbateTeto, FichaFinanceira " & _
                                  "    WHERE PELDEVEXVerbasAbateTeto.CdVerba = FICHAFINANCEIRA.cdVerba " & _
                                  "        AND FICHAFINANCEIRA.cdMatricula = " & CStr(parcdMatricula) & _
                                  "        AND FICHAFINANCEIRA.sqcontrato = " & CStr(parsqContrato) & _
                                  "        AND MONTH(FICHAFINANCEIRA.dtcompetencia) = " & ParMes & _
                                  "        AND YEAR(FICHAFINANCEIRA.dtcompetencia) = " & ParAno, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            Return "00"
        End If

        If snpWk.RecordCount > 0 Then

            snpWk.MoveFirst()

            While Not snpWk.EOF
                Select Case UCase(snpWk("InValor").Value)
                    Case "VM"
                        If Not IsNull(snpWk("vlMensal").Value) Then
                            If VB6Methods.IsNumeric6(snpWk("vlMensal").Value) Then
                                glfCalculoHorasExtras += snpWk("vlMensal").Value
                            End If
                        End If
                    Case Else
                        If Not IsNull(snpWk("vlIntegral").Value) Then
                            If VB6Methods.IsNumeric6(snpWk("vlIntegral").Value) Then
                                glfCalculoHorasExtras += snpWk("vlIntegral").Value
                            End If
                        End If
                End Select
                snpWk.MoveNext()
            End While
        Else

            Return CStr(glfCalculoHorasExtras)
        End If

        snpWk.Close()

        Return CStr(glfCalculoHorasExtras)

    End Function

    ''' <summary>
    ''' Builds the full occupation code of a job by joining its group code and its own code from the
    ''' cargo table. For example, group "12" and code "3456" give "123456". "000000" is returned
    ''' when the query fails or the job is not found.
    ''' </summary>
    Private Function FunCboCompleto(parCdCargo) As String

        If Not supCreateRecordset(" SELECT cdcbocargo, cdGrupoCboCargo " & _
                                  "    FROM cargo " & _
                                  "    WHERE CdCargo = " & parCdCargo, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            Return "000000"
        End If

        If snpWk.RecordCount > 0 Then

            snpWk.MoveFirst()

            ' The two values are joined as text with &, so no padding is added and the length
            ' depends on what is stored.
            FunCboCompleto = snpWk("cdGrupoCboCargo").Value & snpWk("cdcbocargo").Value

        Else

            FunCboCompleto = "000000"

        End If

        snpWk.Close()

    End Function

    ''' <summary>
    ''' Writes a sample XML layout with placeholder "xxx" values to a fixed file on drive C. Each
    ''' ElemPessoal record is created under the Pessoal root.
    ''' </summary>
    Public Sub geramodelo()

        Const C_ELEMRAIZ As String = "Pessoal"

        Dim objXML As New SULibrary.clsXML
        Dim elmX As Xml.XmlElement
        Dim celem As Xml.XmlElement
        Dim i As Int16

        If SULibrary.modSULIB.supAmbienteDesktop Then
            pnlAviso.Caption = "Aguarde... Gerando Contratado."
        End If

        objXML.CriaDocumento()
        objXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")

        elmX = objXML.CriaElemento(C_ELEMRAIZ)

        ' The root is kept in celem because elmX is reassigned to each child as it is created.
        celem = elmX

        ' The extra increment at the end of the body means i takes only the values 0 and 2, so two
        ' ElemPessoal records are written.
        For i = 0 To 3

            elmX = objXML.CriaElemento("ElemPessoal", , celem)
            ' Each later field is created under elmX.ParentNode, which is the ElemPessoal element,
            ' so all fields end up as siblings rather than nested inside one another.
            elmX = objXML.CriaElemento("pesCodigoEntidade", "xxx", elmX)
            elmX = objXML.CriaElemento("pesMesAnoMovimento", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesCargaHoraria", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesFreqCargaHoraria", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesQuantPlantaoMensal", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesCargo", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesFuncao", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesCpf", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesDataAdmissao", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesFormaComissao", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesNivelReferencia", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesNome", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesNumPisPasep", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesProventoBruto", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesDescontos", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesProventoLiquido", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesRegimeJuridico", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesSituacao", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesUnidadeLotacao", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesSetorLotacao", "xxx", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesOutroVinculo", "N", elmX.ParentNode)
            elmX = objXML.CriaElemento("pesOutroVinculo", "N", elmX.ParentNode)

            i += 1

        Next

        ' The document is saved before DestroiDocumento releases it, so this order has to stay as
        ' it is.
        objXML.SalvaDocumento("c:\modelotcro.XML")
        objXML.DestroiDocumento()
        objXML = Nothing


    End Sub

    ''' <summary>
    ''' Stores the entity code in PELDEVEXEntidade so later runs can read it back through
    ''' funBuscaCdEntidade.
    ''' </summary>
    Private Sub subGravaCdEntidade(ByVal parCdEntidade As Short)

        ' This select only checks whether the table already has a row. If any step fails the sub
        ' exits without saying anything to the user.
        If Not supCreateRecordset(" SELECT * " & _
                                  "    FROM PELDEVEXEntidade", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            Exit Sub
        End If

        If snpWk.RecordCount = 0 Then
            ' An empty table is seeded with a row holding 0, which funBuscaCdEntidade treats the
            ' same as no code.
            If Not supCreateRecordset(" INSERT INTO PELDEVEXEntidade (cdEntidade) " & _
                                      "    VALUES (0) ", _
                                      128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Action, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' No WHERE clause, so every row of PELDEVEXEntidade gets the new code; the insert above
        ' ensures there is at least one row to update.
        If Not supCreateRecordset(" UPDATE PELDEVEXEntidade " & _
                                  "    SET cdEntidade = " & CStr(parCdEntidade), _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Action, glbPlataforma) Then
            Exit Sub
        End If

        ' This closes the snapshot opened by the first select; the action queries do not use
        ' snpWk.
        snpWk.Close()

    End Sub

    ''' <summary>
    ''' Reads one stored entity code greater than zero. It returns 0 when the query fails, when the
    ''' table is empty, or when it holds only 0 or null, so 0 always means "not set".
    ''' </summary>
    Private Function funBuscaCdEntidade() As Short

        If Not supCreateRecordset(" SELECT TOP 1 CdEntidade " & _
                                  "    FROM PELDEVEXEntidade " & _
                                  "    WHERE CdEntidade > 0 " & _
                                  "       And CdEntidade Is Not null ", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            funBuscaCdEntidade = 0
            Exit Function
        End If

        If snpWk.RecordCount <> 0 Then
            funBuscaCdEntidade = CShort(snpWk("cdEntidade").Value)
        Else
            funBuscaCdEntidade = 0
        End If

        snpWk.Close()

    End Function


    ''' <summary>
    ''' Looks for a leave of absence that covers the given month and year for the contract, and
    ''' converts its reason code through Situacao. It returns 0 when there is no such leave or the
    ''' query fails.
    ''' </summary>
    Private Function funBuscaSituacao(parMatricula, ParSequenciaContrato, ParMes, ParAno) As Short

        Dim cdMotivo

        ' Month and year are compared separately rather than as one date. A leave starting in
        ' March 2023 and ending in June 2024 therefore fails the end test for month 8 of 2023,
        ' because 6 is not greater than 8. A leave with a null end date counts as open.
        If Not supCreateRecordset(" SELECT CdMotivoAfastamento " & _
                                  "    FROM HISTORICOAFASTAMENTO " & _
                                  "    WHERE cdMatricula = " & parMatricula & _
                                  "        AND sqContrato = " & ParSequenciaContrato & _
                                  "        AND (((MONTH(DtInicioAfastamento) <= " & ParMes & " AND YEAR(DtInicioAfastamento) <= " & ParAno & _
                                  "                ) AND (MONTH(dtfimafastamento) > " & ParMes & " AND YEAR(dtfimafastamento) >= " & ParAno & ")) " & _
                                  "            OR ((MONTH(DtInicioAfastamento) <= " & ParMes & " AND YEAR(DtInicioAfastamento) <= " & ParAno & _
                                  "                ) AND dtfimafastamento is null))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then
            funBuscaSituacao = 0
            Exit Function
        End If

        cdMotivo = 0

        If snpWk.RecordCount <> 0 Then

            snpWk.MoveFirst()

            ' Only the first matching leave is used when several overlap the period.
            cdMotivo = snpWk("cdMotivoAfastamento").Value

        End If

        snpWk.Close()

        ' The stored reason is only passed to Situacao when it is non-zero, so a missing reason
        ' and a failed query both produce 0.
        If cdMotivo <> 0 Then
            funBuscaSituacao = Situacao(cdMotivo)
        Else
            funBuscaSituacao = 0
        End If

    End Function


    ''' <summary>
    ''' Returns True when the file name's extension matches one of the comma-separated extensions,
    ''' compared without case and with spaces trimmed from the list. For example, "saida.xml" with
    ''' "XML" gives True.
    ''' </summary>
    Private Function funExtensaoValida(ByVal parNomArquivo, ByVal parExtensoes)

        Dim I

        Dim objExtensoes
        Dim blnOK

        objExtensoes = VB6Methods.Split6(parExtensoes, ",", -1, CompareMethod.Binary)
        blnOK = True

        For I = VB6ArrayMethods.LBound6(objExtensoes, 1) To VB6ArrayMethods.UBound6(objExtensoes, 1)
            ' The extension is the text after the last dot. A name with no dot is compared as a
            ' whole, because InStrRev returns 0 and Mid then starts at position 1.
            If Trim(LCase(objExtensoes(I))) = LCase(Mid(parNomArquivo, InStrRev(parNomArquivo, ".") + 1)) Then
                blnOK = False
            End If
        Next

        funExtensaoValida = Not blnOK

    End Function

    ''' <summary>
    ''' Splits a full file path at its last backslash, checks that the file part is a valid XML
    ''' name, then checks that the folder exists. It shows a message for the first check that fails.
    ''' For example, "C:\dados\saida.xml" splits into "C:\dados\" and "saida.xml".
    ''' </summary>
    Private Function funDiretorioExiste(ByVal parNomeDiretorio As String) As Boolean

        Dim blnOK As Boolean
        Dim strPath As String
        Dim strDir As String
        Dim I As Integer

        strPath = ""
        strDir = ""

        For I = VB6Methods.Len6(parNomeDiretorio) To 1 Step -1
            If InStr(I, parNomeDiretorio, "\", CompareMethod.Text) > 0 Then
                strPath = Mid(parNomeDiretorio, 1, InStr(I, parNomeDiretorio, "\", CompareMethod.Text))
                strDir = Mid(parNomeDiretorio, VB6Methods.Len6(strPath) + 1, VB6Methods.Len6(parNomeDiretorio))
                Exit For
            End If
        Next I

        ' A path with no backslash, or one ending in a backslash, leaves the file part empty and
        ' is rejected as an invalid file name.
        blnOK = (Trim(strDir) <> "")
        If blnOK Then
            blnOK = funValidaNomeArquivoXML(strDir)
        Else
            supSMsgBox("O nome do arquivo informado é inválido.", MsgBoxStyle.Exclamation)
        End If

        If blnOK Then
            ' Dir6 with the Directory attribute returns an empty string when the folder part does
            ' not exist, and that empty result fails the check.
            blnOK = VB6Methods.Dir6(strPath, FileAttribute.Directory) <> ""
            If Not blnOK Then
                supSMsgBox("O caminho informado é inválido.", MsgBoxStyle.Exclamation)
            End If
        End If

        funDiretorioExiste = blnOK

    End Function

    Private Function funSugereNomeArquivoXML() As String

        ' The suggested path is the database folder, then the company code padded to four digits,
        ' then the current file name. For example, company 7 gives "...\0007\" followed by
        ' glfNmArquivoXMLSub.
        funSugereNomeArquivoXML = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", FirstDayOfWeek.System, FirstWeekOfYear.System) & "\" & glfNmArquivoXMLSub

    End Function

    Private Function funValidaNomeArquivoXML(ByVal parNmArquivoXML As String) As Boolean

        Dim blnOK As Boolean

        ' Only the extension is checked here; funExtensaoValida already ignores case, so ".xml"
        ' and ".XML" both pass.
        blnOK = funExtensaoValida(parNmArquivoXML, "XML")

        If Not blnOK Then
            supSMsgBox("A extensão do arquivo (" & parNmArquivoXML & ") esta inválida o correto seria (.XML)!", MsgBoxStyle.Exclamation)
        End If

        funValidaNomeArquivoXML = blnOK

    End Function

    ''' <summary>
    ''' Finds the position of a pay item code in glfArrayVerbas by comparing campo1, scanning
    ''' indices 0 through UBound minus 1. A code that is not found returns 0, the same value as a
    ''' match at index 0.
    ''' </summary>
    Private Function funRetornaIndiceVerba(parcdVerba As Integer) As Int16

        Dim I As Int16

        funRetornaIndiceVerba = 0
        For I = 0 To VB6ArrayMethods.UBound6(glfArrayVerbas, 1) - 1
            If glfArrayVerbas(I).campo1 = parcdVerba Then
                funRetornaIndiceVerba = I
                Exit For
            End If
        Next

    End Function


    ''' <summary>
    ''' The result starts as the verdict of supValidaData on the period field. It is then forced to
    ''' False, with a message and the focus returned to the field, when the period's year is later
    ''' than the current year.
    ''' </summary>
    Private Function funVerificaCampoDtMovimento()

        funVerificaCampoDtMovimento = supValidaData(mskPeriodo, mskPeriodo)

        If Year(mskPeriodo.Text) > Year(Now) Then

            funVerificaCampoDtMovimento = False
            supSMsgBox("O Ano Base de Referência (" & Year(mskPeriodo.Text) & ") é maior que o atual (" & Year(Now) & ")!", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskPeriodo)

            Exit Function

        End If

    End Function


    ''' <summary>
    ''' Checks the required fields in order, entity code first and then period. Only the first empty
    ''' one gets the focus back, and the result is False.
    ''' </summary>
    Private Function funVerificaCamposObrigatorios(ByVal parRelatorio As Boolean) As Boolean

        funVerificaCamposObrigatorios = True

        If Not supCampoPreenchido(mskCdEntidade) Then
            funVerificaCamposObrigatorios = False
            supVoltaCampo(mskCdEntidade)
            Exit Function
        ElseIf Not supCampoPreenchido(mskPeriodo) Then
            funVerificaCamposObrigatorios = False
            supVoltaCampo(mskPeriodo)
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Resets the form: it reloads the stored entity code and sets both period fields to the month
    ''' of the reference date glbDtRef. It then switches the option boxes for that period.
    ''' </summary>
    Private Sub subLimpaCampos()

        mskCdEntidade.Clear()
        mskCdEntidade.Text = CStr(funBuscaCdEntidade)
        mskPeriodo.Clear()
        mskPeriodo.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System)

        mskPeriodoAte.Clear()
        ' The end period is formatted from the last day of the reference month, so it shows the
        ' same month and year as the start period.
        mskPeriodoAte.Text = VB6Methods.Format6(RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef)), "mm/yyyy", FirstDayOfWeek.System, FirstWeekOfYear.System)

        ' "01/" is put in front of the formatted month/year to make a full date. For example,
        ' "03/2021" becomes "01/03/2021", whose year decides which options are offered.
        HabilitaPessoalAtivos(VB6Methods.CDate6("01/" & mskPeriodo.FormattedText))

    End Sub

    ''' <summary>
    ''' Switches between the two sets of options by the year of parData. In both branches all five
    ''' older boxes are first unchecked, so nothing stays selected from before.
    ''' </summary>
    Private Sub HabilitaPessoalAtivos(ByVal parData As Date)

        ' Years after 2020 (for example 2021) leave only ChkPessoalAtivos enabled and checked.
        ' 2020 or earlier disables it and enables the five older boxes, all unchecked.
        If parData.Year > 2020 Then

            ChkPessoalAtivos.Enabled = True
            ChkPessoalAtivos.Value = 1

            ChkPessoal.Value = 0
            ChkSubsidio.Value = 0
            chkDependentePensionista.Value = 0
            chkEstruturaLegal.Value = 0
            chkFichaFinanceira.Value = 0

            ChkPessoal.Enabled = False
            ChkSubsidio.Enabled = False
            chkDependentePensionista.Enabled = False
            chkEstruturaLegal.Enabled = False
            chkFichaFinanceira.Enabled = False

        Else

            ChkPessoalAtivos.Value = 0
            ChkPessoalAtivos.Enabled = False

            ChkPessoal.Value = 0
            ChkSubsidio.Value = 0
            chkDependentePensionista.Value = 0
            chkEstruturaLegal.Value = 0
            chkFichaFinanceira.Value = 0

            ChkPessoal.Enabled = True
            ChkSubsidio.Enabled = True
            chkDependentePensionista.Enabled = True
            chkEstruturaLegal.Enabled = True
            chkFichaFinanceira.Enabled = True

        End If

    End Sub


End Class
