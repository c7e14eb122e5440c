' Builds the XML file that reports how the political agents' pay was fixed and adjusted for one
' entity and one reference year. The function first reads two nature codes from a parameter table
' and finds the entity type from the code typed at the start of cboEntidade. It then builds
' comma-separated lists of position codes per agent group. Those lists drive a query of legal acts
' and, per position, queries of fixation and adjustment rows. The fixation and adjustment rows are
' written as frap elements under one root. The document is saved under the name held in
' locTxtNomeArqFixacao, and the function returns True only when the whole path runs and loccancela
' is still False.
Imports GP.Comum
Imports SULibrary.clsXML
Imports System.Xml
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports Torravo.GP.Comum

Partial Public Class clrGeraTCESPXML
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Has no declared return type, so the result is an Object. Exits taken before the result is
    ''' first set to False return without an explicit value. Later exits leave the False result in
    ''' place, and only reaching the end with loccancela False yields True. The function reads
    ''' several form controls: cboEntidade, mskExercicio, mskdtCompetencia, ChkPrimeiraVez and
    ''' cboFormaFixacao. It also uses class-level fields such as locCdMunicipio and
    ''' locTxtNomeArqFixacao, so those must be filled before it is called.
    ''' </summary>
    Private Function GeraArquivoFixacaoXML()
        ' Single document builder for the whole run. Every element created below hangs off the
        ' tree it holds, and nothing reaches disk until SalvaDocumento near the end.
        Dim locXML As New SULibrary.clsXML
        ' Descritor element. Its ParentNode, the root, is reused later as the parent for every Ato
        ' and FixacaoCargo element, so those all become direct children of the root.
        Dim locDescritor As XmlElement
        ' Despite its name, this variable holds whichever header child was created last. Its
        ' ParentNode is what the following calls use to add siblings inside Descritor.
        Dim locAnoExercicio As XmlElement
        Dim locCabeçalho As XmlElement
        Dim locRaizEstrutura As XmlElement
        ' Holds the merged code list for the type-1 branch. It joins the cdAgente 1, 2 and 3 lists
        ' and is used only in the acts query.
        Dim locPrefeitura As Object
        Dim locCargosCamara As Object
        Dim locCargosPrevidencia As Object
        Dim locCargosOutros As Object
        ' Set to 1 to 4 from the entity flags read below. It selects the branch of both Select
        ' Case blocks, and if no flag matches it stays unset and neither block runs any case.
        Dim locTipoEntidade As Object
        Dim locCargosEntidade As Object
        Dim locCamara As Object

        ' These three strings collect cdCargo values for the type-1 branch. Each value is appended
        ' to the text, so a finished list looks like 3,5,8 and can go straight into an SQL IN
        ' clause.
        Dim locPrefeituraCargos As Object
        Dim locCamaraCargos As Object
        Dim locPrevidenciaCargos As Object
        Dim locRsSQL As DAORecordset
        Dim locRsSQL2 As DAORecordset
        Dim locRsSQL3 As DAORecordset
        ' Per-act recordset for the documentolegal lookup. It is reopened and closed on every pass
        ' of the acts loop.
        Dim locRsSQL4 As DAORecordset
        Dim locSQL As String
        ' Filled one character at a time from the combo text, so it starts empty and is converted
        ' to a number only when the entity query is built.
        Dim codEntidade As Object
        ' These two are used as 1/0 flags in the type-2 branch: 1 when the cdAgente 4 or 5 query
        ' opened and returned rows, 0 otherwise.
        Dim locVereadores As Object
        Dim locPresidente As Object
        '-----------------------------------------
        Dim locRsFixacao As DAORecordset
        ' Recordset for the adjustment query of the current position. It is reassigned for each
        ' position block and never closed here.
        Dim locRsReajuste As DAORecordset
        ' Container element under FixacaoCargo. It is either the wrapper for fixed-pay entries or,
        ' in some empty cases, the not-fixed marker itself.
        Dim locRemuneracaoAlterada As XmlElement
        Dim locReajusteAlterado As XmlElement
        ' Current position block. Each FixacaoCargo is created under the root, and the fixation
        ' and adjustment children of that position go beneath it.
        Dim locFixacaoCargo As XmlElement
        Dim locRemuneracaoFixada As XmlElement
        Dim locReajusteFixado As XmlElement
        '------------------------------------------
        Dim locQtOutrosCargos As Object

        ' Despite the Qt prefix, these hold 1 or 0 and not a count. Each starts at 1 and drops to
        ' 0 when its cdAgente query fails or returns no row.
        Dim locQtPrefeitoCargos As Object
        Dim locQtVereadoresCargos As Object
        Dim locQtPresidenteCargos As Object
        Dim locQtDiretoresCargos As Object

        ' Reads the parameter row that names which cdatopessoal values count as fixation and which
        ' count as concession. Both values are needed before any act query can be built.
        locSQL = "select * from TCSPNaturezaDocumentoLegal"
        ' supCreateRecordset reports success as its Boolean result and hands back the recordset
        ' through its last argument. A False result stops generation here, before any XML exists.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
            Call supSMsgBox("Tipo de Ato Legal de Fixação e/ou Concessão não Parametrizada, Processo Cancelado!", vbOKOnly + vbExclamation)
            Exit Function
        End If

        ' An empty parameter table is treated the same as a failed query: the user is warned and
        ' the run is cancelled.
        If locRsSQL2.EOF Then
            Call supSMsgBox("Tipo de Ato Legal de Fixação e/ou Concessão não Parametrizada, Processo Cancelado!", vbOKOnly + vbExclamation)
            locRsSQL2.Close()
            Exit Function
        Else
            ' Only the first row is read. Any further rows in the parameter table are ignored.
            locCdNaturezaDocLegalFixacao = locRsSQL2("cdNaturezaFixacao").Value
            locCdNaturezaDocLegalConcessao = locRsSQL2("cdNaturezaConcessao").Value
            locRsSQL2.Close()
        End If
        ' A zero in either code means the parameter was never set. Both codes are later placed
        ' directly into cdatopessoal filters, so neither may be zero.
        If locCdNaturezaDocLegalFixacao = 0 Or locCdNaturezaDocLegalConcessao = 0 Then
            Call supSMsgBox("Natureza do Documento Legal não parametrizada, processo cancelado!", vbOKOnly + vbExclamation)
            Exit Function
        End If
        ' Shows progress to the user while the queries and the XML build run.
        pnlAviso.Caption = "Aguarde... Gerando Atos de Agentes Políticos."
        ' Sets the default result. From here on every early exit returns False, and the True
        ' result is assigned only at the end.
        GeraArquivoFixacaoXML = False
        loccancela = False
        LocTotalReg = 0
        locTotalGerado = 0
        locContador = 1
        ' Copies characters from the start of the combo text up to the first space. Example: for
        ' the text 12 followed by a space and a name, the loop gathers 1 and then 2, stops at the
        ' space, and codEntidade becomes 12.
        While Mid$(cboEntidade.Text, locContador, 1) <> " "
            codEntidade = codEntidade & Mid$(cboEntidade.Text, locContador, 1)
            locContador += 1
        End While
        '------------------------------------------------------------------------------
        locSQL = " sELECT * from TCSPEntidadeAudesp"
        ' CShort turns the gathered text into a number before it goes into the SQL. A value such
        ' as 012 becomes 12, and text that is not numeric raises a conversion error instead of
        ' reaching the database.
        locSQL = locSQL & " where cdEntidade = " & CShort(codEntidade)

        ' The entity row supplies four flag columns that decide which agent groups and position
        ' codes apply.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL) Then
            Call MsgBox6("Tipo de Entidade não localizado !")
            Exit Function
        End If

        If locRsSQL.EOF Then
            Call MsgBox6("Tipo de Entidade não localizado !")
            Exit Function
        End If

        ' The flags are tested in order, and each matching flag overwrites the one before.
        ' Example: if both inTipoPrefeitura and inTipoCamara hold -1, locTipoEntidade ends as 2. A
        ' value of -1 is the usual True of these Boolean columns.
        locRsSQL.MoveFirst()
        If locRsSQL("inTipoPrefeitura").Value = -1 Then
            locTipoEntidade = 1
        End If
        If locRsSQL("inTipoCamara").Value = -1 Then
            locTipoEntidade = 2
        End If
        If locRsSQL("inTipoPrevidencia").Value = -1 Then
            locTipoEntidade = 3
        End If
        If locRsSQL("inTipoOutros").Value = -1 Then
            locTipoEntidade = 4
        End If
        ' The entity recordset is closed here because only locTipoEntidade is needed from it from
        ' now on.
        locRsSQL.Close()
        '-----------------------------------------------------------------------------
        locPrefeituraCargos = ""
        locCamaraCargos = ""
        locPrevidenciaCargos = ""
        locCargosCamara = ""
        locCargosPrevidencia = ""
        locCargosOutros = ""
        locCargosEntidade = ""
        ' Gathers the position codes per agent group for the entity type. Each group comes from
        ' TCSPAgentesPoliticosCargos filtered by a fixed cdAgente value.
        Select Case locTipoEntidade
            Case 1 'Prefeitura
                ' The type-1 branch reads three agent groups: cdAgente 1, 2 and 3. Their codes go
                ' into locPrefeituraCargos, locCamaraCargos and locPrevidenciaCargos, in that
                ' order.
                locSQL = " sELECT * from TCSPAgentesPoliticosCargos"
                locSQL = locSQL & " where cdAgente = 1"
                ' Optimistic 1, cleared to 0 below when the query fails or is empty. The check
                ' that comes after the acts query refuses to continue when this flag is 0.
                locQtPrefeitoCargos = 1
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
                    locQtPrefeitoCargos = 0
                End If
                ' When there are no rows the flag drops to 0 and the list stays empty. Nothing is
                ' closed in this path.
                If locRsSQL2.EOF Then
                    locQtPrefeitoCargos = 0
                Else
                    locRsSQL2.MoveFirst()
                    While Not locRsSQL2.EOF
                        ' The first code goes in without a comma and every later code gets a
                        ' leading comma. Example: rows with cdCargo 3, 5 and 8 build 3, then 3,5,
                        ' then 3,5,8.
                        If Trim$(locPrefeituraCargos) = "" Then
                            locPrefeituraCargos = locPrefeituraCargos & locRsSQL2("cdCargo").Value
                        Else
                            locPrefeituraCargos = locPrefeituraCargos & ("," & locRsSQL2("cdCargo").Value)
                        End If
                        locRsSQL2.MoveNext()
                    End While
                    locRsSQL2.Close()
                End If

                ' Second group of the type-1 branch. Its codes feed the position written later as
                ' Cargo 2.
                locSQL = " sELECT * from TCSPAgentesPoliticosCargos"
                locSQL = locSQL & " where cdAgente = 2"
                ' Same 1/0 convention. The acts check that comes later requires this flag to be 1
                ' as well.
                locQtVereadoresCargos = 1
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
                    locQtVereadoresCargos = 0
                End If
                If locRsSQL2.EOF Then
                    locQtVereadoresCargos = 0
                Else
                    locRsSQL2.MoveFirst()
                    While Not locRsSQL2.EOF
                        ' The cdAgente 2 codes go into locCamaraCargos, and later the Cargo 2
                        ' queries read that list.
                        If Trim$(locCamaraCargos) = "" Then
                            locCamaraCargos = locCamaraCargos & locRsSQL2("cdCargo").Value
                        Else
                            locCamaraCargos = locCamaraCargos & ("," & locRsSQL2("cdCargo").Value)
                        End If
                        locRsSQL2.MoveNext()
                    End While
                    locRsSQL2.Close()
                End If

                ' Third group of the type-1 branch. Its flag decides between real queries for
                ' Cargo 3 and a fixed block of not-fixed markers.
                locSQL = " sELECT * from TCSPAgentesPoliticosCargos"
                locSQL = locSQL & " where cdAgente = 3"
                ' Unlike the first two groups, a 0 here does not cancel the run. It only changes
                ' how Cargo 3 is written further down.
                locQtPresidenteCargos = 1
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
                    locQtPresidenteCargos = 0
                End If
                If locRsSQL2.EOF Then
                    locQtPresidenteCargos = 0
                Else
                    locRsSQL2.MoveFirst()
                    While Not locRsSQL2.EOF
                        ' The cdAgente 3 codes go into locPrevidenciaCargos, and the Cargo 3
                        ' queries read that list.
                        If Trim$(locPrevidenciaCargos) = "" Then
                            locPrevidenciaCargos = locPrevidenciaCargos & locRsSQL2("cdCargo").Value
                        Else
                            locPrevidenciaCargos = locPrevidenciaCargos & ("," & locRsSQL2("cdCargo").Value)
                        End If
                        locRsSQL2.MoveNext()
                    End While
                    locRsSQL2.Close()
                End If

                ' Merges the three lists for the acts query, adding a comma only before a
                ' non-empty list. Example: 3,5 with an empty second list and 9 as the third gives
                ' 3,5,9.
                locPrefeitura = locPrefeituraCargos
                If Trim$(locCamaraCargos) <> "" Then
                    locPrefeitura = locPrefeitura & ("," & locCamaraCargos)
                End If
                If Trim$(locPrevidenciaCargos) <> "" Then
                    locPrefeitura = locPrefeitura & ("," & locPrevidenciaCargos)
                End If
            ' The type-2 branch reads cdAgente 4 into locCargosCamara and cdAgente 5 into
            ' locCargosPrevidencia. These feed Cargo 4 and Cargo 5.
            Case 2 'Camara
                locSQL = " sELECT * from TCSPAgentesPoliticosCargos"
                locSQL = locSQL & " where cdAgente = 4"
                ' locPresidente is set to 0 on failure or on an empty result. Here the list loop
                ' sits outside the Else, so it runs whether or not rows were found.
                locPresidente = 1
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
                    locPresidente = 0
                End If
                If locRsSQL2.EOF Then
                    locPresidente = 0
                End If
                locRsSQL2.MoveFirst()
                While Not locRsSQL2.EOF
                    If Trim$(locCargosCamara) = "" Then
                        locCargosCamara = locCargosCamara & locRsSQL2("cdCargo").Value
                    Else
                        locCargosCamara = locCargosCamara & ("," & locRsSQL2("cdCargo").Value)
                    End If
                    locRsSQL2.MoveNext()
                End While
                locRsSQL2.Close()

                ' Second group of the type-2 branch. Its codes become the Cargo 5 list.
                locSQL = " sELECT * from TCSPAgentesPoliticosCargos"
                locSQL = locSQL & " where cdAgente = 5"
                locVereadores = 1
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
                    locVereadores = 0
                End If
                If locRsSQL2.EOF Then
                    locVereadores = 0
                Else
                    locRsSQL2.MoveFirst()
                    While Not locRsSQL2.EOF
                        ' The cdAgente 5 codes go into locCargosPrevidencia.
                        If Trim$(locCargosPrevidencia) = "" Then
                            locCargosPrevidencia = locCargosPrevidencia & locRsSQL2("cdCargo").Value
                        Else
                            locCargosPrevidencia = locCargosPrevidencia & ("," & locRsSQL2("cdCargo").Value)
                        End If
                        locRsSQL2.MoveNext()
                    End While
                    locRsSQL2.Close()
                End If

                ' Joins the two type-2 lists for the acts query. The second list is added only
                ' when it is non-empty, so no trailing comma is produced.
                locCamara = locCargosCamara
                If Trim$(locCargosPrevidencia) <> "" Then
                    locCamara = locCamara & ("," & locCargosPrevidencia)
                End If
            ' The type-3 branch has a single group, cdAgente 6. Its codes go into locCargosOutros
            ' and are written as Cargo 6.
            Case 3 'Instituto Previdencia
                locSQL = " sELECT * from TCSPAgentesPoliticosCargos"
                locSQL = locSQL & " where cdAgente = 6"
                locQtDiretoresCargos = 1
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
                    locQtDiretoresCargos = 0
                End If
                If locRsSQL2.EOF Then
                    locQtDiretoresCargos = 0
                Else
                    locRsSQL2.MoveFirst()
                    While Not locRsSQL2.EOF
                        ' Same comma-joining rule as the other lists. The list is used both for
                        ' the acts filter and for the Cargo 6 queries.
                        If Trim$(locCargosOutros) = "" Then
                            locCargosOutros = locCargosOutros & locRsSQL2("cdCargo").Value
                        Else
                            locCargosOutros = locCargosOutros & ("," & locRsSQL2("cdCargo").Value)
                        End If
                        locRsSQL2.MoveNext()
                    End While
                    locRsSQL2.Close()
                End If
            ' The type-4 branch has a single group, cdAgente 7. Its codes go into
            ' locCargosEntidade and are written as Cargo 7.
            Case 4
                locSQL = " sELECT * from TCSPAgentesPoliticosCargos"
                locSQL = locSQL & " where cdAgente = 7"
                locQtOutrosCargos = 1
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL2) Then
                    locQtOutrosCargos = 0
                End If
                If locRsSQL2.EOF Then
                    locQtOutrosCargos = 0
                Else
                    locRsSQL2.MoveFirst()
                    While Not locRsSQL2.EOF
                        ' Builds the type-4 list with the same comma rule.
                        If Trim$(locCargosEntidade) = "" Then
                            locCargosEntidade = locCargosEntidade & locRsSQL2("cdCargo").Value
                        Else
                            locCargosEntidade = locCargosEntidade & ("," & locRsSQL2("cdCargo").Value)
                        End If
                        locRsSQL2.MoveNext()
                    End While
                    locRsSQL2.Close()
                End If
        End Select

        ' Starts the XML output. Everything before this point only gathered and validated data, so
        ' the early exits above never produce a partial document.
        locXML.CriaDocumento()
        ' Declares ISO-8859-1 encoding, which covers the accented Portuguese text written into
        ' several elements.
        locXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
        ' The root carries the frap prefix. Its namespace is declared by the attributes below, so
        ' the prefixes gen, frap and xsi all resolve.
        locRaizEstrutura = locXML.CriaElemento("frap:FixacaoRemuneracaoAgentesPoliticos")
        locXML.CriaAtributo(locRaizEstrutura, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        locXML.CriaAtributo(locRaizEstrutura, "xmlns:frap", "http://www.tce.sp.gov.br/audesp/xml/fixacaoremuneracao")
        locXML.CriaAtributo(locRaizEstrutura, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        ' The exercise year text is placed inside the XSD file name. Whatever mskExercicio holds
        ' appears verbatim in the schema location.
        locXML.CriaAtributo(locRaizEstrutura, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/fixacaoremuneracao ../fixacaoremuneracao/AUDESP_FIXACAOREMUNERACAO_AP_" & mskExercicio.Text & "_A.XSD")

        ' Passing Nothing as the value creates an empty container element. The root is given as
        ' the parent.
        locDescritor = locXML.CriaElemento("frap:Descritor", Nothing, locRaizEstrutura)
        ' The first header field goes under Descritor. Every following header call then passes the
        ' previous element's ParentNode, which keeps all of them as siblings inside Descritor.
        locAnoExercicio = locXML.CriaElemento("gen:AnoExercicio", mskExercicio.FormattedText, locDescritor)
        locAnoExercicio = locXML.CriaElemento("gen:TipoDocumento", "Fixação da Remuneração de Agentes Políticos", locAnoExercicio.ParentNode)
        ' Val reads the leading digits of the first three characters. Example: for text starting
        ' with 12 and a space, Mid gives 12 plus a space and Val returns 12. A three-digit code
        ' such as 123 is kept whole.
        locAnoExercicio = locXML.CriaElemento("gen:Entidade", Val(Mid$(cboEntidade.Text, 1, 3)), locAnoExercicio.ParentNode)
        ' Format6 with the mask 0000 pads the municipality code to four digits. Example: 45
        ' becomes 0045.
        locAnoExercicio = locXML.CriaElemento("gen:Municipio", Format6(locCdMunicipio, "0000"), locAnoExercicio.ParentNode)
        ' Creation date is always today's system date, written in year-month-day order.
        locAnoExercicio = locXML.CriaElemento("gen:DataCriacaoXML", Format6(Today, "YYYY-MM-DD"), locAnoExercicio.ParentNode)
        ' The reference year comes from the competency field. The same field filters every act
        ' query below through Val.
        locAnoExercicio = locXML.CriaElemento("gen:AnoReferencia", mskdtCompetencia.FormattedText, locAnoExercicio.ParentNode)

        ' Lists the distinct legal acts for the chosen positions in the reference year. Each row
        ' becomes one frap:Ato element.
        locSQL = " select  Cdtabela,  CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
        locSQL = locSQL & " cdatopessoal,dtInicioValidade from  movimentoatolegaltabela"
        ' Each case first checks that its required code lists were found, and then restricts
        ' cdchave to the codes gathered above.
        Select Case locTipoEntidade
            Case 1 'Prefeitura
                ' The type-1 branch needs the cdAgente 1 and 2 groups. The cdAgente 3 group may be
                ' missing because it has its own fallback later.
                If locQtPrefeitoCargos = 0 Or locQtVereadoresCargos = 0 Then
                    supSMsgBox("Cargos da Prefeitura não Parametrizados!", vbOKOnly + vbExclamation)
                    Exit Function
                End If
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locPrefeitura & ")")
            Case 2 'Camara
                ' Both type-2 groups are required. Without them the IN list would be empty or
                ' partial.
                If locPresidente = 0 Or locVereadores = 0 Then
                    supSMsgBox("Cargos da Câmara não Parametrizados!", vbOKOnly + vbExclamation)
                    Exit Function
                End If
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCamara & ")")
            Case 3 'Instituto Previdencia
                If locQtDiretoresCargos = 0 Then
                    supSMsgBox("Cargos do Instituto não Parametrizados!", vbOKOnly + vbExclamation)
                    Exit Function
                End If
                ' The type-3 acts filter uses only the cdAgente 6 list.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosOutros & ")")
            Case 4
                If locQtOutrosCargos = 0 Then
                    supSMsgBox("Cargos da Entidade não Parametrizados!", vbOKOnly + vbExclamation)
                    Exit Function
                End If
                ' The type-4 acts filter uses only the cdAgente 7 list.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosEntidade & ")")
        End Select
        ' Val keeps only the leading number of the competency text. That number is compared with
        ' the year of dtiniciovalidade.
        locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
        ' These fixed filters on cdtabela, cdtipomovimentoato and cdatopessoal are the same ones
        ' applied to the later queries. Here cdatopessoal is limited to 25 or 26 and not to the
        ' parameter codes read at the start.
        locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
        locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
        locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal in (25,26)"
        ' Grouping by every selected column turns repeated movement rows of the same act and start
        ' date into one row, so each act is written once.
        locSQL = locSQL & " group by  Cdtabela, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
        locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal,dtInicioValidade"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL3) Then
            Call supSMsgBox("Erro ao criar Atos Legais, Processo Cancelado!", vbOKOnly + vbExclamation)
            Exit Function
        End If
        ' An empty result simply writes no Ato element. Generation still continues with the
        ' position blocks.
        If Not locRsSQL3.EOF Then
            locRsSQL3.MoveFirst()
            While Not locRsSQL3.EOF
                ' Each act becomes a new frap:Ato directly under the root. They are written in
                ' recordset order, before any FixacaoCargo block.
                locCabeçalho = locXML.CriaElemento("frap:Ato", Nothing, locDescritor.ParentNode)
                ' The act is identified as a four-digit year, a slash and the number. Example:
                ' year field 7 and number 12 give 0007/12.
                locCabeçalho = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsSQL3("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsSQL3("NrDocumentoLegal").Value, locCabeçalho)
                ' Looks up the legal document by type, year and number to obtain its issue date.
                ' The numeric values are placed directly into the SQL text.
                locSQL = "select DtPublicacao,DtEmissao from documentolegal"
                locSQL = locSQL & (" where CdTipoDocumentoLegal = " & locRsSQL3("CdTipoDocumentoLegal").Value)
                locSQL = locSQL & (" and DtAnoDocumentoLegal = " & locRsSQL3("DtAnoDocumentoLegal").Value)
                locSQL = locSQL & (" and nrDocumentoLegal = " & locRsSQL3("NrDocumentoLegal").Value)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsSQL4) Then
                    Call supSMsgBox("Erro ao Buscar Data de Publicação, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If
                ' When no document matches, both dates are written as the literal 0000-00-00 so
                ' the Ato still has its date elements.
                If locRsSQL4.EOF Then
                    locCabeçalho = locXML.CriaElemento("frap:DataAto", "0000-00-00", locCabeçalho.ParentNode)
                    locCabeçalho = locXML.CriaElemento("frap:DataIniVigencia", "0000-00-00", locCabeçalho.ParentNode)
                Else
                    ' DataAto comes from the document's DtEmissao, while DataIniVigencia comes
                    ' from the act row's DtInicioValidade. Month and day are padded to two digits,
                    ' so month 3 is written as 03. The year is written as stored.
                    locCabeçalho = locXML.CriaElemento("frap:DataAto", Year(locRsSQL4("DtEmissao").Value) & "-" & Format6(Month(locRsSQL4("DtEmissao").Value), "00") & "-" & Format6(Day(locRsSQL4("DtEmissao").Value), "00"), locCabeçalho.ParentNode)
                    locCabeçalho = locXML.CriaElemento("frap:DataIniVigencia", Year(locRsSQL3("DtInicioValidade").Value) & "-" & Format6(Month(locRsSQL3("DtInicioValidade").Value), "00") & "-" & Format6(Day(locRsSQL3("DtInicioValidade").Value), "00"), locCabeçalho.ParentNode)
                End If
                ' The lookup recordset is closed on every pass because it is reopened for the next
                ' act.
                locRsSQL4.Close()
                locRsSQL3.MoveNext()
            End While
        End If

        ' Writes one FixacaoCargo block per position. Each block has a fixation part, built from
        ' rows whose cdatopessoal equals the fixation code, and an adjustment part, built from
        ' rows whose cdatopessoal equals the concession code.
        Select Case locTipoEntidade
            Case 1 'Prefeitura
                'Prefeito
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                ' Column list for fixation rows. VlSubsidio becomes Valor, while PcSubsidio and
                ' DtinicioValidade are used only by the adjustment part.
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Cargo 1 is filtered only by the cdAgente 1 codes, not by the merged list used
                ' for the acts.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locPrefeituraCargos & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                ' The fixation nature code read at the start decides which movement rows count as
                ' pay fixation.
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalFixacao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"

                ' A new FixacaoCargo goes under the root after all Ato elements. The frap:Cargo
                ' value written next is a fixed number per block.
                locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                locXML.CriaElemento("frap:Cargo", 1, locFixacaoCargo)
                ' A failed query cancels the run after part of the tree has been built. Nothing
                ' has been saved yet, so no file is written.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsFixacao) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' The ChkPrimeiraVez check box changes how an empty result is nested. When it is
                ' checked, the not-fixed marker is wrapped in FixacaoRemuneracaoAlterada. When it
                ' is not checked, the marker goes straight under FixacaoCargo.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsFixacao.EOF Then
                        ' Checked and no fixation rows: an empty wrapper is created first and the
                        ' marker goes inside it. That is why the variable is reassigned to the
                        ' inner element.
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locRemuneracaoAlterada)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        ' Each fixation row adds one RemuneracaoFixada under the shared wrapper.
                        ' Its IdentificacaoAto, FormaFixacao and Valor are chained as siblings
                        ' through ParentNode.
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            ' FormaFixacao is the first character of the combo text, so the same
                            ' form is written for every row and every position in the run.
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            ' The subsidy value goes through supConverteNumeroFormatoAmericano
                            ' before it is written, and the fixation part always reads the
                            ' VlSubsidio column.
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                Else
                    ' Not checked and no rows: only the marker text is written, with no wrapper.
                    ' The non-empty path below is the same as in checked mode.
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                End If
                'Seleciona tudo, por Cargo, a pedido da Audesp.
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                ' Same columns and position filter as the fixation query. Only cdatopessoal
                ' differs, now matching the concession code.
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locPrefeituraCargos & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalConcessao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"
                ' This open passes 128 as the second argument, while the fixation queries pass 0.
                ' The flag is handed to supCreateRecordset unchanged.
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsReajuste) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' The adjustment part follows the same nesting rule as the fixation part: a
                ' wrapper around the empty marker only when the box is checked.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsReajuste.EOF Then
                        ' Checked and empty: FixacaoReajusteAlterada holds a single
                        ' ReajusteNaoFixado with the text Não há fixação.
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        locReajusteFixado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locReajusteAlterado)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        While Not locRsReajuste.EOF
                            ' One ReajusteFixado per concession row. It holds the act
                            ' identification, PcSubsidio as the index and the month of
                            ' DtInicioValidade.
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            ' Month returns a plain number, so March is written as 3. Unlike the
                            ' act dates, this value is not padded.
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                Else
                    ' Not checked and empty: the adjustment marker goes straight under
                    ' FixacaoCargo.
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                End If
                'Vice-Prefeito
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                ' Cargo 2 uses the cdAgente 2 list, which was collected into locCamaraCargos in
                ' the type-1 branch.
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCamaraCargos & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                ' Fixation code again, now for the Cargo 2 block.
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalFixacao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"

                locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                ' This second FixacaoCargo is a separate sibling under the root, so each position
                ' block stands on its own.
                locXML.CriaElemento("frap:Cargo", 2, locFixacaoCargo)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsFixacao) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Same nesting rule as Cargo 1, driven by the same check box.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locRemuneracaoAlterada)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        ' One RemuneracaoFixada per fixation row for Cargo 2. The act text is
                        ' padded the same way as in the Ato list.
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                Else
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                End If
                'Seleciona tudo, por Cargo, a pedido da Audesp.
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' The Cargo 2 adjustment query reuses the cdAgente 2 list with the concession
                ' code.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCamaraCargos & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalConcessao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"
                ' Opened with option 128 like the other adjustment queries.
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsReajuste) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Adjustment nesting for Cargo 2 follows the check box just as in the other
                ' blocks.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        locReajusteFixado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locReajusteAlterado)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        ' Each concession row becomes one ReajusteFixado with its index and its
                        ' month number.
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                Else
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                End If

                ' When the cdAgente 3 group was missing, Cargo 3 is still written, but with fixed
                ' markers and no queries. This keeps all three type-1 positions present in the
                ' file.
                If locQtPresidenteCargos = 0 Then
                    locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                    locXML.CriaElemento("frap:Cargo", 3, locFixacaoCargo)
                    ' Checked mode wraps both markers, and here the pay marker uses the text Não
                    ' há fixação, not Fixação não alterada. Unchecked mode writes both markers
                    ' directly under FixacaoCargo.
                    If ChkPrimeiraVez.Value = 1 Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Não há fixação", locRemuneracaoAlterada)
                        ' The variable is reused for the adjustment wrapper. The wrapper is still
                        ' created under FixacaoCargo, so it ends up as a sibling of the pay
                        ' wrapper.
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locRemuneracaoAlterada)
                    Else
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                        locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                    End If
                Else
                    ' Cargo 3 with rows available: it is built from locPrevidenciaCargos, which
                    ' holds the cdAgente 3 codes.
                    locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                    locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                    locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locPrevidenciaCargos & ")")
                    locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                    locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                    locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                    locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalFixacao
                    locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                    locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"

                    ' The block is created only in this Else path. The placeholder path above
                    ' creates its own FixacaoCargo for Cargo 3.
                    locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                    locXML.CriaElemento("frap:Cargo", 3, locFixacaoCargo)
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsFixacao) Then
                        Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                        Exit Function
                    End If

                    ' Fixation output for Cargo 3 follows the same two nesting forms, chosen by
                    ' the check box.
                    If ChkPrimeiraVez.Value = 1 Then
                        If locRsFixacao.EOF Then
                            locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                            locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locRemuneracaoAlterada)
                        Else
                            locRsFixacao.MoveFirst()
                            locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                            ' One RemuneracaoFixada per fixation row of the cdAgente 3 positions.
                            While Not locRsFixacao.EOF
                                locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                                locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                                locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                                locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                                locRsFixacao.MoveNext()
                            End While
                        End If
                    Else
                        If locRsFixacao.EOF Then
                            locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                        Else
                            locRsFixacao.MoveFirst()
                            locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                            While Not locRsFixacao.EOF
                                locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                                locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                                locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                                locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                                locRsFixacao.MoveNext()
                            End While
                        End If
                    End If
                    'Seleciona tudo, por Cargo, a pedido da Audesp.
                    locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                    locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                    ' Adjustment query for Cargo 3, using the same cdAgente 3 codes and the
                    ' concession code.
                    locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locPrevidenciaCargos & ")")
                    locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                    locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                    locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                    locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalConcessao
                    locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                    locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"
                    If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsReajuste) Then
                        Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                        Exit Function
                    End If

                    ' Nesting of the adjustment output is again chosen by the check box.
                    If ChkPrimeiraVez.Value = 1 Then
                        If locRsReajuste.EOF Then
                            locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locReajusteAlterado)
                        Else
                            locRsReajuste.MoveFirst()
                            locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                            ' Each concession row for Cargo 3 becomes a ReajusteFixado element.
                            While Not locRsReajuste.EOF
                                locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                                locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                                locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                                locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                                locRsReajuste.MoveNext()
                            End While
                        End If
                    Else
                        If locRsReajuste.EOF Then
                            locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                        Else
                            locRsReajuste.MoveFirst()
                            locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                            While Not locRsReajuste.EOF
                                locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                                locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                                locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                                locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                                locRsReajuste.MoveNext()
                            End While
                        End If
                    End If
                End If

            ' The type-2 branch writes two position blocks, Cargo 4 and Cargo 5. Both groups were
            ' required by the earlier check, so neither has a placeholder path.
            Case 2 'Camara
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Cargo 4 is filtered by the cdAgente 4 codes in locCargosCamara.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosCamara & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalFixacao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"

                locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                ' Written with the fixed value 4, which matches the cdAgente used to build the
                ' list.
                locXML.CriaElemento("frap:Cargo", 4, locFixacaoCargo)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsFixacao) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Same check-box rule: the empty marker is wrapped only when the box is checked.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locRemuneracaoAlterada)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        ' Each fixation row for Cargo 4 becomes one RemuneracaoFixada.
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                Else
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                End If
                'Seleciona tudo, por Cargo, a pedido da Audesp.
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Concession rows for the same cdAgente 4 codes.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosCamara & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalConcessao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"
                ' A failed open exits with False. The partly built tree is never saved.
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsReajuste) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Adjustment nesting for Cargo 4.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        locReajusteFixado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locReajusteAlterado)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        ' One ReajusteFixado per concession row for Cargo 4.
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                Else
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                End If

                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Cargo 5 uses the cdAgente 5 codes in locCargosPrevidencia.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosPrevidencia & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalFixacao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"

                locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                ' Fixed value 5 for this position block.
                locXML.CriaElemento("frap:Cargo", 5, locFixacaoCargo)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsFixacao) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Same nesting rule for the Cargo 5 fixation output.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locRemuneracaoAlterada)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        ' Each fixation row adds a RemuneracaoFixada to the Cargo 5 wrapper.
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                Else
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                End If
                'Seleciona tudo, por Cargo, a pedido da Audesp.
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Concession query for the Cargo 5 codes.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosPrevidencia & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalConcessao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsReajuste) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Adjustment nesting for Cargo 5, driven by the same check box.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        locReajusteFixado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locReajusteAlterado)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        ' Each concession row for Cargo 5 becomes a ReajusteFixado.
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                Else
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                End If

            ' The type-3 branch writes a single block, Cargo 6, from the cdAgente 6 codes.
            Case 3 'Instituto Previdencia
                'Diretores
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Filtered by locCargosOutros. The earlier check stops the run before this point
                ' if that list came back empty.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosOutros & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalFixacao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"

                locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                ' Fixed value 6 for this position block.
                locXML.CriaElemento("frap:Cargo", 6, locFixacaoCargo)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsFixacao) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Same nesting rule for the Cargo 6 fixation output.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locRemuneracaoAlterada)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        ' One RemuneracaoFixada per fixation row for Cargo 6.
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                Else
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                End If
                'Seleciona tudo, por Cargo, a pedido da Audesp.
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Concession query for the Cargo 6 codes.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosOutros & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalConcessao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsReajuste) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Adjustment nesting for Cargo 6.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        locReajusteFixado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locReajusteAlterado)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        ' One ReajusteFixado per concession row for Cargo 6.
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                Else
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                End If

            ' The type-4 branch writes a single block, Cargo 7, from the cdAgente 7 codes.
            Case 4 ' Entidade
                'Cargos da Entidade
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Filtered by locCargosEntidade, which the earlier check requires to be non-empty.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosEntidade & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalFixacao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"

                locFixacaoCargo = locXML.CriaElemento("frap:FixacaoCargo", Nothing, locDescritor.ParentNode)
                ' Fixed value 7 for this position block.
                locXML.CriaElemento("frap:Cargo", 7, locFixacaoCargo)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsFixacao) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Same nesting rule for the Cargo 7 fixation output.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locRemuneracaoAlterada)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        ' One RemuneracaoFixada per fixation row for Cargo 7.
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                Else
                    If locRsFixacao.EOF Then
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:RemuneracaoNaoFixada", "Fixação não alterada", locFixacaoCargo)
                    Else
                        locRsFixacao.MoveFirst()
                        locRemuneracaoAlterada = locXML.CriaElemento("frap:FixacaoRemuneracaoAlterada", Nothing, locFixacaoCargo)
                        While Not locRsFixacao.EOF
                            locRemuneracaoFixada = locXML.CriaElemento("frap:RemuneracaoFixada", Nothing, locRemuneracaoAlterada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsFixacao("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsFixacao("NrDocumentoLegal").Value, locRemuneracaoFixada)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:FormaFixacao", Mid$(cboFormaFixacao.Text, 1, 1), locRemuneracaoFixada.ParentNode)
                            locRemuneracaoFixada = locXML.CriaElemento("frap:Valor", supConverteNumeroFormatoAmericano(locRsFixacao("VlSubsidio").Value), locRemuneracaoFixada.ParentNode)
                            locRsFixacao.MoveNext()
                        End While
                    End If
                End If
                'Seleciona tudo, por Cargo, a pedido da Audesp.
                locSQL = " select  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal, nrDocumentoLegal, DtAnoDocumentoLegal,"
                locSQL = locSQL & " cdatopessoal, PcSubsidio, VlSubsidio from  movimentoatolegaltabela"
                ' Concession query for the Cargo 7 codes.
                locSQL = locSQL & (" Where movimentoatolegaltabela.cdchave in (" & locCargosEntidade & ")")
                locSQL = locSQL & " and year(movimentoatolegaltabela.dtiniciovalidade) = " & Val(mskdtCompetencia.Text)
                locSQL = locSQL & " and movimentoatolegaltabela.cdtabela = 1"
                locSQL = locSQL & " and movimentoatolegaltabela.cdtipomovimentoato = 7"
                locSQL = locSQL & " and movimentoatolegaltabela.cdatopessoal =" & locCdNaturezaDocLegalConcessao
                locSQL = locSQL & " group by  Cdtabela, DtinicioValidade, CdTipoMovimentoAto, CdtipoDocumentoLegal,"
                locSQL = locSQL & " nrDocumentoLegal, DtAnoDocumentoLegal, cdatopessoal, PcSubsidio, VlSubsidio"
                If Not supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.taRecolocacao, glbPlataforma, locRsReajuste) Then
                    Call supSMsgBox("Erro ao Criar Recordset, Processo Cancelado!", vbOKOnly + vbExclamation)
                    Exit Function
                End If

                ' Adjustment nesting for Cargo 7.
                If ChkPrimeiraVez.Value = 1 Then
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        locReajusteFixado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locReajusteAlterado)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        ' One ReajusteFixado per concession row for Cargo 7.
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                Else
                    If locRsReajuste.EOF Then
                        locReajusteAlterado = locXML.CriaElemento("frap:ReajusteNaoFixado", "Não há fixação", locFixacaoCargo)
                    Else
                        locRsReajuste.MoveFirst()
                        locReajusteAlterado = locXML.CriaElemento("frap:FixacaoReajusteAlterada", Nothing, locFixacaoCargo)
                        While Not locRsReajuste.EOF
                            locReajusteFixado = locXML.CriaElemento("frap:ReajusteFixado", Nothing, locReajusteAlterado)
                            locReajusteFixado = locXML.CriaElemento("frap:IdentificacaoAto", Format6(locRsReajuste("DtAnoDocumentoLegal").Value, "0000") & "/" & locRsReajuste("NrDocumentoLegal").Value, locReajusteFixado)
                            locReajusteFixado = locXML.CriaElemento("frap:IndiceReajuste", supConverteNumeroFormatoAmericano(locRsReajuste("PcSubsidio").Value), locReajusteFixado.ParentNode)
                            locReajusteFixado = locXML.CriaElemento("frap:MesReajuste", Month(locRsReajuste("DtInicioValidade").Value), locReajusteFixado.ParentNode)
                            locRsReajuste.MoveNext()
                        End While
                    End If
                End If
        End Select

        ' The file is written only here, named from locTxtNomeArqFixacao with .XML appended. That
        ' field must be set before the call.
        locXML.SalvaDocumento(locTxtNomeArqFixacao & ".XML")
        ' Releases the builder's document after saving, so locXML cannot be reused without another
        ' CriaDocumento call.
        locXML.DestroiDocumento()
        locXML = Nothing
        ' Records the integration file name typed on the form as the last generated one, whatever
        ' name was used for the saved XML.
        locUltimoGerado = txtNMArquivoIntegracao.Text
        ' True is returned only when loccancela is still False after saving. It was reset to False
        ' at the start of the run.
        If loccancela = False Then
            GeraArquivoFixacaoXML = True
        End If

    End Function

End Class
