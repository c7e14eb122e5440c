' Builds the RMIP XML file for the chosen competence. The file has a header with the company
' abbreviation, reference and employer charges, then one func element per run of rows sharing a
' CPF, one carg per contract of that person and one agrg per grouped payroll verb whose total is
' positive. Configuration is read first: the 13th-salary flag, and the verb-to-column table, which
' is split into sixteen arrays and turned into cdVerba IN fragments. Only then is snpFuncionario
' walked. State lives in form-level loc* variables and recordsets, and glbSQL is reused both as
' SQL text and as DAO filter text. The Cancel button works through DoEvents6 and locCancela, and
' every early stop funnels into fim_arquivoXML.
Imports GP
Imports SULibrary
Imports VBLibrary

Partial Class frmRMIPGera
    Inherits frmBase

    ''' <summary>
    ''' The Short result is 0 on every path. Outcomes reach the user through pnlAviso and message
    ''' boxes, not through the return value.
    ''' </summary>
    Private Function GeraArquivoRMIPXML() As Short
        ' CriaElemento(name, text, parent) on this wrapper creates an element and returns it. The
        ' code below relies on that returned element to chain siblings and children.
        Dim xmlDoc As New SULibrary.clsXML
        Dim xNovoElemento, xELem2 As System.Xml.XmlElement
        ' These are anchor elements that keep a container while xELem2 walks along its children.
        ' xELemfunc holds funcs, xELemAttr the current func, xELemCargo its cargs and
        ' xELemAgregado the current carg. xELemAttr2 holds agrgs and xELemAttr3 the current agrg.
        Dim xELemfunc, xELemCargo, xELemAgregado, xELemAttr As System.Xml.XmlElement
        Dim xELemAttr2, xELemAttr3 As System.Xml.XmlElement
        Dim loclinha1, Loclinha2 As String
        Dim locCdOrganograma As Object
        Dim locOrgaoPai As String
        ' Holds the CPF of the last func written, so rows repeating that CPF can be recognised and
        ' skipped.
        Dim loccdCPF As Object
        Dim locTpInssVinc As String = ""
        Dim loccdVerba As Integer
        Dim locCdTitulacaoServidor, locCdSituacaoFunc As Short
        ' LocRegGravado counts employee rows for the progress caption, starting from the Double
        ' default of 0.
        Dim LocRegGravado, locQtdRegistros As Double
        ' loccd12 holds salary history for the tid test, loccd22 the open pension funds for the
        ' inc test, and snpWork each incidence lookup inside that test.
        Dim loccd12, loccd22, snpWork As VBLibrary.DAORecordset

        ' Defaults to False. With no INSTALACAO13SALARIO row, the 13th-salary base verb is then
        ' left out of the type-9 incidence test further down.
        LocTransita13Folha = False
        glbSQL = "select inNaoTransita13Folha from INSTALACAO13SALARIO"
        ' If this first query cannot open, the function leaves before the screen is changed, so no
        ' hidden fields or visible panel are left behind.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ' The stored column is a negative flag, so it is inverted: inNaoTransita13Folha True
            ' leaves LocTransita13Folha False.
            LocTransita13Folha = Not (glbSnapShot!inNaoTransita13Folha.Value)
        End If

        ' Form inputs stay disabled during generation. Each ending in the cleanup code turns them
        ' back on with subHabilitaCampos(True).
        Call subHabilitaCampos(False)
        pnlAviso.Visible = True
        ' The loops call DoEvents6 and then poll locCancela, which lets a click on this button be
        ' handled while the work runs.
        cmdCancelaProcesso.Visible = True
        pnlAviso.Caption = "Aguarde... Gerando"
        pnlAviso.Refresh()
        GeraArquivoRMIPXML = 0


        ' A default name is built only when the box is empty; a name typed by the user is used as
        ' given. The month is not zero-padded, so month 3 gives FENRANIX_3_ followed by the year.
        ' The file goes in a folder named by the company code padded to four digits, so 7 becomes
        ' 0007.
        If txtNMArquivo.Text = "" Then
            locTxtNomeArq = "FENRANIX_" & Month(dadosSelecaoFuncionario.dtDe) & "_" & Year(dadosSelecaoFuncionario.dtDe)
            locnmDiretorio = VB6VariantMethods.CurDir6("")

            If Strings.Right(glbPathDatabase, 1) = "\" Then
                txtNMArquivo.Text = glbPathDatabase & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".XML"
            Else
                txtNMArquivo.Text = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".XML"
            End If

        End If

        ' Each bucket restarts as one empty slot at index 0. Rows from RMIPVerbas are appended
        ' from index 1, and the blank test used when building IN lists skips slot 0. Resetting
        ' here stops codes from an earlier run on the same form from piling up.
        ReDim locVerbaSalario(0)
        ReDim locVerbaAdicTempoSer(0)
        ReDim locVerbaGrat(0)
        ReDim locVerbaOutrasVantagens(0)
        ReDim locVerba13Sal(0)
        ReDim locVerbaOutrasVantN(0)
        ReDim locVerbaOutrasVantE(0)
        ReDim locVerbaValAtrasados(0)
        ReDim locVerbaDescPrevid(0)
        ReDim locVerbaFaltas(0)
        ReDim locVerbaRedutor(0)
        ReDim locVerbaDevolRest(0)
        ReDim locVerbasProcesso(0)
        ReDim locVerbasFerias(0)
        ReDim locVerbasEncargosINSS(0)
        ReDim locVerbasEncargosFGTS(0)
        ReDim locVerbasEncargosOutros(0)

        LoccdMatricula = 0

        locSelecionou = False

        locSelecionouVerba = False

        '*********************************************************************************************
        '
        '    tratamento reforçado para corrigir problema no select que pega as verbas do processo
        '
        '*********************************************************************************************

        glbSQL = "SELECT * from RMIPVerbas order by cdColuna, cdVerba"

        ' Loads every configured verb into the shared glbSnapShot. The ordering by cdColuna and
        ' cdVerba means each bucket receives its codes in ascending order.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma)

        While Not glbSnapShot.EOF
            ' The column number picks the bucket. campo1 stores the verb code, campo2 inOperacao
            ' and campo3 InValor. A cdColuna outside 1 to 16 matches no Case and is dropped.
            Select Case glbSnapShot!cdcoluna.Value
                Case 1
                    ' ReDim Preserve grows the array by one, and UBound6 then points at the new
                    ' last slot. For example, a bucket with slots 0 and 1 becomes 0 to 2, and the
                    ' row is written to slot 2.
                    ReDim Preserve locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1) + 1)
                    locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaSalario(VB6ArrayMethods.UBound6(locVerbaSalario, 1)).campo3 = glbSnapShot!InValor.Value
                Case 2
                    ReDim Preserve locVerbaAdicTempoSer(VB6ArrayMethods.UBound6(locVerbaAdicTempoSer, 1) + 1)
                    locVerbaAdicTempoSer(VB6ArrayMethods.UBound6(locVerbaAdicTempoSer, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaAdicTempoSer(VB6ArrayMethods.UBound6(locVerbaAdicTempoSer, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaAdicTempoSer(VB6ArrayMethods.UBound6(locVerbaAdicTempoSer, 1)).campo3 = glbSnapShot!InValor.Value
                Case 3
                    ReDim Preserve locVerbaGrat(VB6ArrayMethods.UBound6(locVerbaGrat, 1) + 1)
                    locVerbaGrat(VB6ArrayMethods.UBound6(locVerbaGrat, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaGrat(VB6ArrayMethods.UBound6(locVerbaGrat, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaGrat(VB6ArrayMethods.UBound6(locVerbaGrat, 1)).campo3 = glbSnapShot!InValor.Value

                Case 4
                    ReDim Preserve locVerbaOutrasVantagens(VB6ArrayMethods.UBound6(locVerbaOutrasVantagens, 1) + 1)
                    locVerbaOutrasVantagens(VB6ArrayMethods.UBound6(locVerbaOutrasVantagens, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaOutrasVantagens(VB6ArrayMethods.UBound6(locVerbaOutrasVantagens, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaOutrasVantagens(VB6ArrayMethods.UBound6(locVerbaOutrasVantagens, 1)).campo3 = glbSnapShot!InValor.Value
                Case 5
                    ReDim Preserve locVerba13Sal(VB6ArrayMethods.UBound6(locVerba13Sal, 1) + 1)
                    locVerba13Sal(VB6ArrayMethods.UBound6(locVerba13Sal, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerba13Sal(VB6ArrayMethods.UBound6(locVerba13Sal, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerba13Sal(VB6ArrayMethods.UBound6(locVerba13Sal, 1)).campo3 = glbSnapShot!InValor.Value
                Case 6
                    ReDim Preserve locVerbaOutrasVantN(VB6ArrayMethods.UBound6(locVerbaOutrasVantN, 1) + 1)
                    locVerbaOutrasVantN(VB6ArrayMethods.UBound6(locVerbaOutrasVantN, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaOutrasVantN(VB6ArrayMethods.UBound6(locVerbaOutrasVantN, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaOutrasVantN(VB6ArrayMethods.UBound6(locVerbaOutrasVantN, 1)).campo3 = glbSnapShot!InValor.Value
                Case 7
                    ReDim Preserve locVerbaOutrasVantE(VB6ArrayMethods.UBound6(locVerbaOutrasVantE, 1) + 1)
                    locVerbaOutrasVantE(VB6ArrayMethods.UBound6(locVerbaOutrasVantE, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaOutrasVantE(VB6ArrayMethods.UBound6(locVerbaOutrasVantE, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaOutrasVantE(VB6ArrayMethods.UBound6(locVerbaOutrasVantE, 1)).campo3 = glbSnapShot!InValor.Value
                Case 8
                    ReDim Preserve locVerbaValAtrasados(VB6ArrayMethods.UBound6(locVerbaValAtrasados, 1) + 1)
                    locVerbaValAtrasados(VB6ArrayMethods.UBound6(locVerbaValAtrasados, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaValAtrasados(VB6ArrayMethods.UBound6(locVerbaValAtrasados, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaValAtrasados(VB6ArrayMethods.UBound6(locVerbaValAtrasados, 1)).campo3 = glbSnapShot!InValor.Value
                Case 9
                    ReDim Preserve locVerbaDescPrevid(VB6ArrayMethods.UBound6(locVerbaDescPrevid, 1) + 1)
                    locVerbaDescPrevid(VB6ArrayMethods.UBound6(locVerbaDescPrevid, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaDescPrevid(VB6ArrayMethods.UBound6(locVerbaDescPrevid, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaDescPrevid(VB6ArrayMethods.UBound6(locVerbaDescPrevid, 1)).campo3 = glbSnapShot!InValor.Value
                Case 10
                    ReDim Preserve locVerbaFaltas(VB6ArrayMethods.UBound6(locVerbaFaltas, 1) + 1)
                    locVerbaFaltas(VB6ArrayMethods.UBound6(locVerbaFaltas, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaFaltas(VB6ArrayMethods.UBound6(locVerbaFaltas, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaFaltas(VB6ArrayMethods.UBound6(locVerbaFaltas, 1)).campo3 = glbSnapShot!InValor.Value
                Case 11
                    ReDim Preserve locVerbaRedutor(VB6ArrayMethods.UBound6(locVerbaRedutor, 1) + 1)
                    locVerbaRedutor(VB6ArrayMethods.UBound6(locVerbaRedutor, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaRedutor(VB6ArrayMethods.UBound6(locVerbaRedutor, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaRedutor(VB6ArrayMethods.UBound6(locVerbaRedutor, 1)).campo3 = glbSnapShot!InValor.Value
                Case 12
                    ReDim Preserve locVerbaDevolRest(VB6ArrayMethods.UBound6(locVerbaDevolRest, 1) + 1)
                    locVerbaDevolRest(VB6ArrayMethods.UBound6(locVerbaDevolRest, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbaDevolRest(VB6ArrayMethods.UBound6(locVerbaDevolRest, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbaDevolRest(VB6ArrayMethods.UBound6(locVerbaDevolRest, 1)).campo3 = glbSnapShot!InValor.Value
                Case 13
                    ReDim Preserve locVerbasFerias(VB6ArrayMethods.UBound6(locVerbasFerias, 1) + 1)
                    locVerbasFerias(VB6ArrayMethods.UBound6(locVerbasFerias, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbasFerias(VB6ArrayMethods.UBound6(locVerbasFerias, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbasFerias(VB6ArrayMethods.UBound6(locVerbasFerias, 1)).campo3 = glbSnapShot!InValor.Value
                Case 14
                    ReDim Preserve locVerbasEncargosINSS(VB6ArrayMethods.UBound6(locVerbasEncargosINSS, 1) + 1)
                    locVerbasEncargosINSS(VB6ArrayMethods.UBound6(locVerbasEncargosINSS, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbasEncargosINSS(VB6ArrayMethods.UBound6(locVerbasEncargosINSS, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbasEncargosINSS(VB6ArrayMethods.UBound6(locVerbasEncargosINSS, 1)).campo3 = glbSnapShot!InValor.Value
                Case 15
                    ReDim Preserve locVerbasEncargosFGTS(VB6ArrayMethods.UBound6(locVerbasEncargosFGTS, 1) + 1)
                    locVerbasEncargosFGTS(VB6ArrayMethods.UBound6(locVerbasEncargosFGTS, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbasEncargosFGTS(VB6ArrayMethods.UBound6(locVerbasEncargosFGTS, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbasEncargosFGTS(VB6ArrayMethods.UBound6(locVerbasEncargosFGTS, 1)).campo3 = glbSnapShot!InValor.Value

                Case 16
                    ReDim Preserve locVerbasEncargosOutros(VB6ArrayMethods.UBound6(locVerbasEncargosOutros, 1) + 1)
                    locVerbasEncargosOutros(VB6ArrayMethods.UBound6(locVerbasEncargosOutros, 1)).campo1 = glbSnapShot!cdVerba.Value
                    locVerbasEncargosOutros(VB6ArrayMethods.UBound6(locVerbasEncargosOutros, 1)).campo2 = glbSnapShot!inOperacao.Value
                    locVerbasEncargosOutros(VB6ArrayMethods.UBound6(locVerbasEncargosOutros, 1)).campo3 = glbSnapShot!InValor.Value

            End Select

            ' Advancing here, outside the Select, means rows with unknown columns are still passed
            ' over, so the loop always reaches EOF.
            glbSnapShot.MoveNext()

        End While

        glbSnapShot.Close()


        ' Each bucket becomes a cdVerba IN fragment. The list is seeded with 0 so it is never
        ' empty, codes are added with a trailing comma, Mid drops the last character and a closing
        ' parenthesis is added. Codes 101 and 205 give " and cdVerba in ( 0,101,205)". An empty
        ' bucket gives " and cdVerba in ( 0)", which matches only a verb coded 0.
        locSqlSalario = " and cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaSalario, 1)
            ' Trim and the blank test skip the empty slot 0 and any verb code stored as blank.
            If Trim(locVerbaSalario(x).campo1) <> "" Then
                locSqlSalario = locSqlSalario & locVerbaSalario(x).campo1 & ","
            End If
        Next
        locSqlSalario = Mid(locSqlSalario, 1, VB6Methods.Len6(locSqlSalario) - 1)
        locSqlSalario = locSqlSalario & ")"
        locSqlSalAdicTempoServ = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaAdicTempoSer, 1)
            If Trim(locVerbaAdicTempoSer(x).campo1) <> "" Then
                locSqlSalAdicTempoServ = locSqlSalAdicTempoServ & locVerbaAdicTempoSer(x).campo1 & ","
            End If
        Next
        locSqlSalAdicTempoServ = Mid(locSqlSalAdicTempoServ, 1, VB6Methods.Len6(locSqlSalAdicTempoServ) - 1)
        locSqlSalAdicTempoServ = locSqlSalAdicTempoServ & ")"

        locSqlGratificacao = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaGrat, 1)
            If Trim(locVerbaGrat(x).campo1) <> "" Then
                locSqlGratificacao = locSqlGratificacao & locVerbaGrat(x).campo1 & ","
            End If
        Next
        locSqlGratificacao = Mid(locSqlGratificacao, 1, VB6Methods.Len6(locSqlGratificacao) - 1)
        locSqlGratificacao = locSqlGratificacao & ")"

        locSqlOutrasVantagens = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaOutrasVantagens, 1)
            If Trim(locVerbaOutrasVantagens(x).campo1) <> "" Then
                locSqlOutrasVantagens = locSqlOutrasVantagens & locVerbaOutrasVantagens(x).campo1 & ","
            End If
        Next
        locSqlOutrasVantagens = Mid(locSqlOutrasVantagens, 1, VB6Methods.Len6(locSqlOutrasVantagens) - 1)
        locSqlOutrasVantagens = locSqlOutrasVantagens & ")"

        locSql13Salario = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerba13Sal, 1)
            If Trim(locVerba13Sal(x).campo1) <> "" Then
                locSql13Salario = locSql13Salario & locVerba13Sal(x).campo1 & ","
            End If
        Next
        locSql13Salario = Mid(locSql13Salario, 1, VB6Methods.Len6(locSql13Salario) - 1)
        locSql13Salario = locSql13Salario & ")"

        locSqlOutrasVantNormais = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaOutrasVantN, 1)
            If Trim(locVerbaOutrasVantN(x).campo1) <> "" Then
                locSqlOutrasVantNormais = locSqlOutrasVantNormais & locVerbaOutrasVantN(x).campo1 & ","
            End If
        Next
        locSqlOutrasVantNormais = Mid(locSqlOutrasVantNormais, 1, VB6Methods.Len6(locSqlOutrasVantNormais) - 1)
        locSqlOutrasVantNormais = locSqlOutrasVantNormais & ")"

        locSqlOutrasVantEventuais = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaOutrasVantE, 1)
            If Trim(locVerbaOutrasVantE(x).campo1) <> "" Then
                locSqlOutrasVantEventuais = locSqlOutrasVantEventuais & locVerbaOutrasVantE(x).campo1 & ","
            End If
        Next
        locSqlOutrasVantEventuais = Mid(locSqlOutrasVantEventuais, 1, VB6Methods.Len6(locSqlOutrasVantEventuais) - 1)
        locSqlOutrasVantEventuais = locSqlOutrasVantEventuais & ")"

        locSqlAtrasados = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaValAtrasados, 1)
            If Trim(locVerbaValAtrasados(x).campo1) <> "" Then
                locSqlAtrasados = locSqlAtrasados & locVerbaValAtrasados(x).campo1 & ","
            End If
        Next
        locSqlAtrasados = Mid(locSqlAtrasados, 1, VB6Methods.Len6(locSqlAtrasados) - 1)
        locSqlAtrasados = locSqlAtrasados & ")"

        locSqlDescPrevid = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaDescPrevid, 1)
            If Trim(locVerbaDescPrevid(x).campo1) <> "" Then
                locSqlDescPrevid = locSqlDescPrevid & locVerbaDescPrevid(x).campo1 & ","
            End If
        Next
        locSqlDescPrevid = Mid(locSqlDescPrevid, 1, VB6Methods.Len6(locSqlDescPrevid) - 1)
        locSqlDescPrevid = locSqlDescPrevid & ")"

        locSqlFaltas = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaFaltas, 1)
            If Trim(locVerbaFaltas(x).campo1) <> "" Then
                locSqlFaltas = locSqlFaltas & locVerbaFaltas(x).campo1 & ","
            End If
        Next
        locSqlFaltas = Mid(locSqlFaltas, 1, VB6Methods.Len6(locSqlFaltas) - 1)
        locSqlFaltas = locSqlFaltas & ")"

        locSqlRedutor = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaRedutor, 1)
            If Trim(locVerbaRedutor(x).campo1) <> "" Then
                locSqlRedutor = locSqlRedutor & locVerbaRedutor(x).campo1 & ","
            End If
        Next
        locSqlRedutor = Mid(locSqlRedutor, 1, VB6Methods.Len6(locSqlRedutor) - 1)
        locSqlRedutor = locSqlRedutor & ")"

        locSqlDevRest = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbaDevolRest, 1)
            If Trim(locVerbaDevolRest(x).campo1) <> "" Then
                locSqlDevRest = locSqlDevRest & locVerbaDevolRest(x).campo1 & ","
            End If
        Next
        locSqlDevRest = Mid(locSqlDevRest, 1, VB6Methods.Len6(locSqlDevRest) - 1)
        locSqlDevRest = locSqlDevRest & ")"

        locSqlFerias = " AND cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbasFerias, 1)
            If Trim(locVerbasFerias(x).campo1) <> "" Then
                locSqlFerias = locSqlFerias & locVerbasFerias(x).campo1 & ","
            End If
        Next
        locSqlFerias = Mid(locSqlFerias, 1, VB6Methods.Len6(locSqlFerias) - 1)
        locSqlFerias = locSqlFerias & ")"

        ' The three charge fragments start with a bare "cdVerba in" and no AND. They must
        ' therefore sit where a condition can begin, such as straight after WHERE.
        locSqlEncargosINSS = " cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbasEncargosINSS, 1)
            If Trim(locVerbasEncargosINSS(x).campo1) <> "" Then
                locSqlEncargosINSS = locSqlEncargosINSS & locVerbasEncargosINSS(x).campo1 & ","
            End If
        Next
        locSqlEncargosINSS = Mid(locSqlEncargosINSS, 1, VB6Methods.Len6(locSqlEncargosINSS) - 1)
        locSqlEncargosINSS = locSqlEncargosINSS & ")"

        locSqlEncargosFGTS = " cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbasEncargosFGTS, 1)
            If Trim(locVerbasEncargosFGTS(x).campo1) <> "" Then
                locSqlEncargosFGTS = locSqlEncargosFGTS & locVerbasEncargosFGTS(x).campo1 & ","
            End If
        Next
        locSqlEncargosFGTS = Mid(locSqlEncargosFGTS, 1, VB6Methods.Len6(locSqlEncargosFGTS) - 1)
        locSqlEncargosFGTS = locSqlEncargosFGTS & ")"

        locSqlEncargosOutros = " cdVerba in ( 0,"
        For x = 0 To VB6ArrayMethods.UBound6(locVerbasEncargosOutros, 1)
            If Trim(locVerbasEncargosOutros(x).campo1) <> "" Then
                locSqlEncargosOutros = locSqlEncargosOutros & locVerbasEncargosOutros(x).campo1 & ","
            End If
        Next
        locSqlEncargosOutros = Mid(locSqlEncargosOutros, 1, VB6Methods.Len6(locSqlEncargosOutros) - 1)
        locSqlEncargosOutros = locSqlEncargosOutros & ")"

        glbSQL = "SELECT dsMascara "
        glbSQL = glbSQL & "FROM SalarioEstrutura "
        ' Structure 3's mask is only the starting value of locMascaraEstSal. Each contract's own
        ' structure mask replaces it in the TID step.
        glbSQL = glbSQL & "Where cdEstruturaSalarial = 3"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

        If Not snpWk.EOF Then
            locMascaraEstSal = snpWk!dsMascara.Value
        End If

        snpWk.Close()

        glbSQL = "SELECT cdEmpresa, nmEmpresa, naempresa FROM Empresa"
        ' Only the first Empresa row is read. Its naEmpresa becomes the sig element of the header.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

        If Not snpWk.EOF Then
            locNmEmpresa = snpWk!nmEmpresa.Value
            locNaEmpresa = snpWk!naEmpresa.Value
        End If

        LocTotalReg = 1

        ' Lets a pending Cancel click run before the employee selection starts. A cancel here
        ' jumps straight to cleanup.
        VB6Methods.DoEvents6()
        If locCancela = True Then
            GoTo fim_arquivoXML
        End If

        '---------------------------------------------------------------------------
        '
        '   Funcao responsavel para selecionar os Funcionarios
        '
        SelecionaRMIPFuncionarios()

        ' The header is built only when employees were found. With none, the loop below does
        ' nothing and the RecordCount test after it routes to the no-data message.
        If Not snpFuncionario.EOF Then

            '********************************************************************
            '   CABEÇALHO DO ARQUIVO XML
            '********************************************************************

            xmlDoc.CriaDocumento()

            xmlDoc.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8""")

            ' Passing Nothing as parent makes rmip the document root, and the namespace and schema
            ' attributes are placed on it.
            xNovoElemento = xmlDoc.CriaElemento("rmip", Nothing, Nothing)

            xmlDoc.CriaAtributo(xNovoElemento, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
            xmlDoc.CriaAtributo(xNovoElemento, "xmlns:msdata", "urn:schemas-microsoft-com:xml-msdata")
            xmlDoc.CriaAtributo(xNovoElemento, "xsi:noNamespaceSchemaLocation", "http://fm.pr.gov.br/rmip/rmipx_individ.xsd")

            xNovoElemento = xmlDoc.CriaElemento("orgao", "", xNovoElemento)

            ' From here on, CriaElemento(name, text, x.ParentNode) adds a sibling after x. Because
            ' the call returns the new element, reassigning the variable each time lets the next
            ' call append to the same parent. Children of orgao therefore come out in call order:
            ' sig, ref, ein, efg, the six counters, then funcs.
            xNovoElemento = xmlDoc.CriaElemento("sig", Trim(locNaEmpresa), xNovoElemento)
            ' For calculation type 9, the reference is the competence as yymm, so 03/2024 gives
            ' 2403. Any other type writes the two-digit year followed by 13, giving 2413 for the
            ' same competence.
            If locTpcalculo = 9 Then
                xNovoElemento = xmlDoc.CriaElemento("ref", VB6Methods.Format6(mskdtCompetencia.FormattedText, "yymm", 0, 0), xNovoElemento.ParentNode)
            Else
                xNovoElemento = xmlDoc.CriaElemento("ref", VB6Methods.Format6(mskdtCompetencia.FormattedText, "yy", 0, 0) & 13, xNovoElemento.ParentNode)
            End If

            ' Zeroed before the call so that, when BuscaValorEncargosINSS leaves nothing, ein
            ' falls back to the fixed 0000000.00 rather than a total from an earlier run.
            locVlEncargosINSS = 0
            BuscaValorEncargosINSS()

            If locVlEncargosINSS > 0 Then
                xNovoElemento = xmlDoc.CriaElemento("ein", SULibrary.modSUSQL.supConverteNumeroFormatoAmericano((locVlEncargosINSS)), xNovoElemento.ParentNode)
            Else
                xNovoElemento = xmlDoc.CriaElemento("ein", "0000000.00", xNovoElemento.ParentNode)
            End If

            ' FGTS follows the same pattern as INSS: reset, fill through the helper, then write
            ' either the converted amount or the fixed zero text.
            locVlEncargosFGTS = 0
            BuscaValorEncargosFGTS()
            If locVlEncargosFGTS > 0 Then
                xNovoElemento = xmlDoc.CriaElemento("efg", SULibrary.modSUSQL.supConverteNumeroFormatoAmericano((locVlEncargosFGTS)), xNovoElemento.ParentNode)
            Else
                xNovoElemento = xmlDoc.CriaElemento("efg", "0000000.00", xNovoElemento.ParentNode)

            End If
            ' The six counter elements are always written as 0, whatever was selected.
            xNovoElemento = xmlDoc.CriaElemento("qes", "0", xNovoElemento.ParentNode)
            xNovoElemento = xmlDoc.CriaElemento("ves", "0", xNovoElemento.ParentNode)
            xNovoElemento = xmlDoc.CriaElemento("qem", "0", xNovoElemento.ParentNode)
            xNovoElemento = xmlDoc.CriaElemento("vem", "0", xNovoElemento.ParentNode)
            xNovoElemento = xmlDoc.CriaElemento("qpa", "0", xNovoElemento.ParentNode)
            xNovoElemento = xmlDoc.CriaElemento("vpa", "0", xNovoElemento.ParentNode)
            xNovoElemento = xmlDoc.CriaElemento("funcs", Nothing, xNovoElemento.ParentNode)

            ' funcs is kept in xELemfunc because every func must hang from it, and xNovoElemento
            ' is not used again.
            xELemfunc = xNovoElemento

        End If

        loclinha1 = ""

        '********************************************************************
        '   FUNCIONARIOS
        '********************************************************************


        locQtdRegistros = snpFuncionario.RecordCount

        While Not snpFuncionario.EOF

            ' A cancel is checked once per employee row, before any output for that row is
            ' produced.
            VB6Methods.DoEvents6()
            If locCancela = True Then
                GoTo fim_arquivoXML
            End If

            ' Records that snpFuncionario had rows, so both closing paths know to close it.
            locSelecionou = True

            ' All per-employee accumulators restart at zero, and loccdFaixaSalarial is cleared a
            ' few lines down.
            locvlSalario = 0

            locVlAdicTempServ = 0

            locVlGratificacao = 0

            locVlOutrasVantags = 0

            locVl13Salario = 0

            locVlOutrasVantNormais = 0

            locVlOutrasVantEventuais = 0

            locVlAtrasados = 0

            locVlDescPrevid = 0

            locVlFaltas = 0

            locVlRedutor = 0

            locVlDevRest = 0

            loccdFaixaSalarial = ""

            LocRegGravado = LocRegGravado + 1
            ' The caption shows matrícula/contract, the first 30 characters of the name and the
            ' running count. An example is "Gerando:  1234/1  -  <name>  -  5 de 120".
            pnlAviso.Caption = "Gerando:  " & snpFuncionario!cdMatricula.Value & "/" & snpFuncionario!Sqcontrato.Value & "  -  " & Mid(snpFuncionario!nmFuncionario.Value, 1, 30) & "  -  " & LocRegGravado & " de " & locQtdRegistros
            pnlAviso.Refresh()

            '*******************************************************************
            ' RMIPmov - Funcionario
            '        - Cargo em Comissão
            '*******************************************************************

            Loclinha2 = ""
            ' The name has its accents stripped, is cut to 60 characters, is passed through
            ' LimpaDados and is uppercased before it becomes nom.
            Loclinha2 = Mid(funTiraAcentuacao(snpFuncionario!nmFuncionario.Value), 1, 60)
            Loclinha2 = UCase(LimpaDados(Loclinha2, False))

            ' A new func opens only when the CPF differs from the previous row's. A repeating row
            ' skips this whole block, because the contract loop below already emits every contract
            ' of that person. The merge depends on rows for one CPF arriving next to each other in
            ' snpFuncionario.
            If loccdCPF <> snpFuncionario!nrCPF.Value Then
                loccdCPF = snpFuncionario!nrCPF.Value

                '******************************************************
                '   Sub para gravar os dados do servidor no arquivo XML
                '******************************************************
                xELem2 = xmlDoc.CriaElemento("func", Nothing, xELemfunc)
                ' xELemAttr remembers the func, so cargs can be attached to it after the personal
                ' fields have moved xELem2 along.
                xELemAttr = xELem2

                ' nom is created as the first child of func, and the personal fields after it are
                ' its siblings.
                xELem2 = xmlDoc.CriaElemento("nom", Loclinha2, xELem2)
                '
                ' Identifica RG
                '
                glbSQL = "SELECT NrCarteiraProf,NrSerieCarteiraProf,SgEstadoCarteira FROM Pessoa Pes, RMIP2Quadro RMIP, FUNCIONARIO FUN"
                ' rg and uf come from the professional card only when the employee's cargo is
                ' mapped to quadro 6 in RMIP2Quadro. Otherwise both are written empty.
                glbSQL = glbSQL & " WHERE RMIP.cdQuadroRMIP = 6"
                glbSQL = glbSQL & " AND FUN.CdCargo = RMIP.cdCargo"
                glbSQL = glbSQL & " AND pes.CdPessoa = FUN.CdPessoa"
                glbSQL = glbSQL & " AND fun.CdMatricula = " & snpFuncionario!cdMatricula.Value
                glbSQL = glbSQL & " AND fun.sqContrato = " & snpFuncionario!Sqcontrato.Value

                ' Only this lookup opens through the ODBC filter connection (option 64 with
                ' dbUseODBC), and a failure here ends the whole function.
                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, dbUseODBC, glbPlataforma, snpCargos) Then
                    Exit Function
                End If

                If Not snpCargos.EOF Then
                    ' rg is the card number followed directly by its series, with no separator
                    ' between them.
                    xELem2 = xmlDoc.CriaElemento("rg", snpCargos!NrCarteiraProf.Value & snpCargos!nrseriecarteiraprof.Value, xELem2.ParentNode)
                    xELem2 = xmlDoc.CriaElemento("uf", snpCargos!SgEstadoCarteira.Value, xELem2.ParentNode)
                Else
                    xELem2 = xmlDoc.CriaElemento("rg", "", xELem2.ParentNode)
                    xELem2 = xmlDoc.CriaElemento("uf", "", xELem2.ParentNode)

                End If
                snpCargos.Close()

                ' The CPF is padded to eleven digits, so 12345678 becomes 00012345678.
                xELem2 = xmlDoc.CriaElemento("cpf", VB6Methods.Format6(snpFuncionario!nrCPF.Value, "00000000000", 0, 0), xELem2.ParentNode)
                ' Any value other than M, including a blank, is written as F.
                If snpFuncionario!tpSexo.Value = "M" Then
                    xELem2 = xmlDoc.CriaElemento("gen", "M", xELem2.ParentNode)
                Else
                    xELem2 = xmlDoc.CriaElemento("gen", "F", xELem2.ParentNode)
                End If

                xELem2 = xmlDoc.CriaElemento("dtn", VB6Methods.Format6(snpFuncionario!DtNascimento.Value, "yyyy-mm-dd", 0, 0), xELem2.ParentNode)

                '
                '   Estado Civil
                '
                glbSQL = "SELECT  B.cdEstadoCivil "
                ' The internal civil status is mapped through RMIP2EstadoCivil to the RMIP table.
                ' An unmapped status writes 9.
                glbSQL = glbSQL & "FROM RMIP2EstadoCivil A, RMIPEstadoCivil B "
                glbSQL = glbSQL & "Where A.cdEstadoCivil = " & snpFuncionario!cdEstadoCivil.Value
                glbSQL = glbSQL & " And A.cdEstadoCivilRMIP = B.cdEstadoCivil"

                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)


                If Not snpWk.EOF Then
                    ' The format "0" keeps at least one digit, so a code is written as stored, for
                    ' example 2 stays 2.
                    xELem2 = xmlDoc.CriaElemento("civ", VB6Methods.Format6(snpWk!cdEstadoCivil.Value, "0", 0, 0), xELem2.ParentNode)
                Else
                    xELem2 = xmlDoc.CriaElemento("civ", "9", xELem2.ParentNode)

                End If
                snpWk.Close()

                '
                '   Etnia
                '
                glbSQL = " SELECT RMIP_RacaCor.cdRacaCor"
                ' Race/colour goes through RMIP_RacaCor_GP, which links the person's cdRacaCor to
                ' the RMIP code. With no link the value is 9.
                glbSQL = glbSQL & " FROM RMIP_RacaCor, RMIP_RacaCor_GP, PESSOA"
                glbSQL = glbSQL & " WHERE RMIP_RacaCor.cdRacaCor = RMIP_RacaCor_GP.cdRacaCor"
                glbSQL = glbSQL & " AND RMIP_RacaCor_GP.cdRacaCorGP = PESSOA.CdRacaCor"
                glbSQL = glbSQL & " AND PESSOA.CdPessoa =" & snpFuncionario!cdPessoa.Value


                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                If Not snpWk.EOF Then
                    xELem2 = xmlDoc.CriaElemento("etn", VB6Methods.Format6(snpWk!cdRacaCor.Value, "0", 0, 0), xELem2.ParentNode)
                Else
                    xELem2 = xmlDoc.CriaElemento("etn", "9", xELem2.ParentNode)

                End If
                snpWk.Close()
                '
                ' Escolaridade 
                '
                glbSQL = "select cdEventoInstrucao from EMPRESA"
                ' Education is found in two hops. The company's cdEventoInstrucao names a
                ' functional event, and the person's cdOcorrencia for that event is then mapped
                ' through RMIP_Titulacao_Escolaridade_GP. A missing occurrence, a failed query or
                ' an unmapped code each end in esc 9.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk) Then
                    locCdTitulacaoServidor = 0
                Else
                    If snpWk.EOF Then
                        locCdTitulacaoServidor = 0
                    Else
                        locCdTitulacaoServidor = snpWk!cdEventoInstrucao.Value


                    End If
                    snpWk.Close()
                End If

                ' The occurrence lookup runs only when the company names an event, that is, when
                ' the code read above is not 0.
                If locCdTitulacaoServidor <> 0 Then


                    glbSQL = " SELECT cdOcorrencia from EVENTOFUNCIONAL"
                    glbSQL = glbSQL & " Where cdEvento = " & locCdTitulacaoServidor
                    glbSQL = glbSQL & " AND cdPessoa = " & snpFuncionario!cdPessoa.Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk) Then
                        locCdSituacaoFunc = 0
                    Else
                        If Not snpWk.EOF Then
                            locCdSituacaoFunc = snpWk!cdOcorrencia.Value
                        Else
                            locCdSituacaoFunc = 0
                        End If
                        snpWk.Close()
                    End If

                End If


                If locCdSituacaoFunc = 0 Then
                    xELem2 = xmlDoc.CriaElemento("esc", "9", xELem2.ParentNode)
                Else


                    glbSQL = " SELECT RMIP_Titulacao.cdTitulacao"
                    glbSQL = glbSQL & " FROM RMIP_Titulacao, RMIP_Titulacao_Escolaridade_GP"
                    glbSQL = glbSQL & " WHERE RMIP_Titulacao.cdTitulacao = RMIP_Titulacao_Escolaridade_GP.cdTitulacao"
                    glbSQL = glbSQL & " AND  RMIP_Titulacao_Escolaridade_GP.cdTitulacaoGp =" & locCdSituacaoFunc

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk) Then
                        xELem2 = xmlDoc.CriaElemento("esc", "9", xELem2.ParentNode)
                    Else
                        If Not snpWk.EOF Then
                            xELem2 = xmlDoc.CriaElemento("esc", snpWk!cdTitulacao.Value, xELem2.ParentNode)
                        Else
                            xELem2 = xmlDoc.CriaElemento("esc", "9", xELem2.ParentNode)
                        End If
                    End If
                End If
                '
                ' Situacao 
                '
                If locCdSituacaoFunc = 0 Then
                    ' sit reuses the occurrence code found for esc, this time mapped through
                    ' RMIP_Situacao_Escolaridade_GP. A zero code, a failed query or no mapping all
                    ' write 9.
                    xELem2 = xmlDoc.CriaElemento("sit", "9", xELem2.ParentNode)
                Else


                    glbSQL = " SELECT RMIP_Situacao.cdSituacao"
                    glbSQL = glbSQL & " FROM RMIP_Situacao, RMIP_Situacao_Escolaridade_GP"
                    glbSQL = glbSQL & " WHERE RMIP_Situacao.cdSituacao = RMIP_Situacao_Escolaridade_GP.cdSituacao"
                    glbSQL = glbSQL & " AND RMIP_Situacao_Escolaridade_GP.cdSituacaoGp =" & locCdSituacaoFunc

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk) Then
                        xELem2 = xmlDoc.CriaElemento("sit", "9", xELem2.ParentNode)
                    Else
                        If Not snpWk.EOF Then
                            xELem2 = xmlDoc.CriaElemento("sit", snpWk!cdSituacao.Value, xELem2.ParentNode)
                        Else
                            xELem2 = xmlDoc.CriaElemento("sit", "9", xELem2.ParentNode)
                        End If
                    End If

                End If

                '
                ' Direito 
                '
                glbSQL = "SELECT A.cdVinculoEmpregaticio, B.tpRegimeContrato, b.tpinss "
                ' Reads the contract's regime and INSS type from its vínculo. LocTpRegime drives
                ' dir, dsf and inc, and locTpInssVinc chooses the inc branch. With no vínculo row
                ' the regime is blank, which counts as neither E nor C.
                glbSQL = glbSQL & "FROM Funcionario A, VinculoEmpregaticio B "
                glbSQL = glbSQL & "Where A.cdMatricula = " & snpFuncionario!cdMatricula.Value
                glbSQL = glbSQL & " And A.sqContrato = " & snpFuncionario!Sqcontrato.Value
                glbSQL = glbSQL & " And A.cdVinculoEmpregaticio = B.cdVinculoEmpregaticio"

                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                If Not snpWk.EOF Then
                    LocTpRegime = snpWk!tpRegimeContrato.Value
                    locTpInssVinc = snpWk!tpInss.Value

                Else
                    LocTpRegime = ""
                End If
                snpWk.Close()
                '
                ' Dir (numerro de dependentes para Imposto de Renda)
                '
                If LocTpRegime = "E" Then
                    ' For regime E, dir is the number of rows in snpVerbasOutras for this contract
                    ' and one verb picked by calculation type: 1197 for type 3, 1299 for types 5,
                    ' 6 or 7, and 1158 otherwise. Here glbSQL is DAO filter text, not a statement.
                    ' Setting Filter and then calling OpenRecordset gives a new snapshot holding
                    ' only those rows.
                    glbSQL = "cdMatricula = " & snpFuncionario!cdMatricula.Value
                    glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario!Sqcontrato.Value

                    If locTpcalculo = 3 Then

                        '''' 13 salário
                        glbSQL = glbSQL & " and CdVerba = 1197 "
                    ElseIf locTpcalculo = 5 Or locTpcalculo = 6 Or locTpcalculo = 7 Then
                        glbSQL = glbSQL & " and CdVerba = 1299 "
                    Else
                        '''' Salário
                        glbSQL = glbSQL & " and CdVerba = 1158 "
                    End If

                    snpVerbasOutras.Filter = glbSQL
                    snpWk = snpVerbasOutras.OpenRecordset(Nothing, dbOpenSnapShot)

                    If Not snpWk.EOF Then

                        ' RecordCount is written with at least two digits, so two rows give 02.
                        ' Other regimes, and an empty snapshot, write 00.
                        xELem2 = xmlDoc.CriaElemento("dir", VB6Methods.Format6(snpWk.RecordCount, "00", 0, 0), xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("dir", "00", xELem2.ParentNode)
                    End If
                    snpWk.Close()
                Else
                    xELem2 = xmlDoc.CriaElemento("dir", "00", xELem2.ParentNode)
                End If
                '
                ' Dsf (numerro de dependentes para fins de Salário Família)
                '
                If LocTpRegime = "E" Then
                    ' dsf is counted the same way, but with verbs 1004 and 1166 whatever the
                    ' calculation type.
                    glbSQL = "cdMatricula = " & snpFuncionario!cdMatricula.Value
                    glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario!Sqcontrato.Value
                    glbSQL = glbSQL & " and CdVerba in (1004,1166) "

                    snpVerbasOutras.Filter = glbSQL
                    snpWk = snpVerbasOutras.OpenRecordset(Nothing, dbOpenSnapShot)

                    If Not snpWk.EOF Then

                        xELem2 = xmlDoc.CriaElemento("dsf", VB6Methods.Format6(snpWk.RecordCount, "00", 0, 0), xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("dsf", "00", xELem2.ParentNode)
                    End If
                    snpWk.Close()
                Else
                    xELem2 = xmlDoc.CriaElemento("dsf", "00", xELem2.ParentNode)
                End If

                '
                '  Necessidades Especiais
                '
                glbSQL = " SELECT RMIP_Necessidades_Especiais.cdNecessidadesEspeciais"
                ' Special needs come from PESSOA.cdTipoDeficiencia through
                ' RMIP_Necessidades_Especiais_GP. A failed query or no mapping writes a single
                ' space rather than a code.
                glbSQL = glbSQL & " FROM RMIP_Necessidades_Especiais_GP , RMIP_Necessidades_Especiais, PESSOA"
                glbSQL = glbSQL & " WHERE RMIP_Necessidades_Especiais_GP.cdNecessidadesEspeciais = RMIP_Necessidades_Especiais.cdNecessidadesEspeciais"
                glbSQL = glbSQL & " AND RMIP_Necessidades_Especiais_GP.cdNecessidadesEspeciaisGp = PESSOA.cdTipoDeficiencia"
                glbSQL = glbSQL & " AND PESSOA.cdPessoa = " & snpFuncionario!cdPessoa.Value


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk) Then
                    xELem2 = xmlDoc.CriaElemento("nes", " ", xELem2.ParentNode)
                Else
                    If snpWk.EOF Then
                        xELem2 = xmlDoc.CriaElemento("nes", " ", xELem2.ParentNode)
                    Else

                        xELem2 = xmlDoc.CriaElemento("nes", snpWk!cdNecessidadesEspeciais.Value, xELem2.ParentNode)
                    End If
                    snpWk.Close()
                End If

                ' cargs hangs from the saved func, not from the last personal field. xELemCargo
                ' keeps it as the parent for each carg.
                xELem2 = xmlDoc.CriaElemento("cargs", Nothing, xELemAttr)
                xELemCargo = xELem2

                ' DADOS DOS SERVIDORES
                CarregaDadospessoa(snpFuncionario!cdPessoa.Value)

                ' Each SnpDadosPessoa row loaded for this person becomes one carg. A person with
                ' two contracts therefore gets two carg elements under one func.
                While Not SnpDadosPessoa.EOF

                    '********************************************************************
                    '   RMIPtra
                    '********************************************************************

                    xELem2 = xmlDoc.CriaElemento("carg", Nothing, xELemCargo)

                    ' xELemAgregado keeps the carg, so agrgs can be added to it after the long run
                    ' of contract fields.
                    xELemAgregado = xELem2

                    ' mat joins matrícula and contract with nothing between them, so 1234 and 2
                    ' give 12342.
                    xELem2 = xmlDoc.CriaElemento("mat", SnpDadosPessoa!cdMatricula.Value & SnpDadosPessoa!Sqcontrato.Value, xELem2)

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência de Afastamento
                    '******************************************************************


                    glbParametro = ""
                    ' VerificaAfastamento receives the first and last day of the competence month,
                    ' with the last day taken from locDiasMes. With competence 03/2024 and
                    ' locDiasMes 31, the range is 01/03/2024 to 31/03/2024. sfn is 1 when the
                    ' result is empty or zero, and otherwise its numeric value.
                    glbParametro = VerificaAfastamento(VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0), VB6Methods.Format6(locDiasMes & "/" & mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0))

                    If glbParametro = "" Or Val(glbParametro) = 0 Then
                        xELem2 = xmlDoc.CriaElemento("sfn", "1", xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("sfn", Val(glbParametro), xELem2.ParentNode)
                    End If


                    xELem2 = xmlDoc.CriaElemento("dta", VB6Methods.Format6(SnpDadosPessoa!dtAdmissao.Value, "YYYY-MM-DD", 0, 0), xELem2.ParentNode)

                    If modRotinas.IsNull(snpFuncionario!dtRescisao.Value) Then
                        xELem2 = xmlDoc.CriaElemento("dde", " ", xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("dde", VB6Methods.Format6(SnpDadosPessoa!dtRescisao.Value, "yyyy-mm-dd", 0, 0), xELem2.ParentNode)
                    End If


                    glbSQL = "SELECT * FROM RMIP2Vinculo"
                    ' The vínculo is mapped through RMIP2Vinculo to an RMIP code with at least one
                    ' digit. An unmapped vínculo writes 6.
                    glbSQL = glbSQL & " WHERE cdVinculo = " & SnpDadosPessoa!cdVinculoEmpregaticio.Value
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If Not snpWk.EOF Then
                        xELem2 = xmlDoc.CriaElemento("rju", VB6Methods.Format6(snpWk!cdVinculoRMIP.Value, "0", 0, 0), xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("rju", "6", xELem2.ParentNode)

                    End If
                    snpWk.Close()
                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência cargos
                    '******************************************************************
                    glbSQL = "SELECT dsCargo "
                    glbSQL = glbSQL & " FROM Cargo "
                    glbSQL = glbSQL & " Where  cdCargo = " & SnpDadosPessoa!cdCargo.Value
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If Not snpWk.EOF Then

                        ' The cargo description is uppercased, cut to 35 characters and
                        ' right-padded with spaces to exactly 35. PROFESSOR, with 9 letters, is
                        ' followed by 26 spaces. A missing cargo writes 0.
                        xELem2 = xmlDoc.CriaElemento("ncg", Mid(UCase(snpWk!dsCargo.Value), 1, 35) & Space(35 - VB6Methods.Len6(Mid((snpWk!dsCargo.Value), 1, 35))), xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("ncg", "0", xELem2.ParentNode)
                    End If

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência das Horas Diaria
                    '******************************************************************
                    glbSQL = "SELECT NrHorasDia "
                    glbSQL = glbSQL & " FROM Escala "
                    glbSQL = glbSQL & " Where  cdEscala = " & SnpDadosPessoa!cdEscalaTrabalho.Value
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If Not snpWk.EOF Then
                        ' chc is the scale's daily hours times six, written with at least two
                        ' digits: 8 hours give 48 and 4 hours give 24. The format sets only a
                        ' minimum width, so 17 hours would give 102.
                        LocDiasSemana = snpWk!nrHorasDia.Value * 6
                        xELem2 = xmlDoc.CriaElemento("chc", VB6Methods.Format6(LocDiasSemana, "00", 0, 0), xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("chc", "00", xELem2.ParentNode)

                    End If

                    snpWk.Close()

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência Nivel Escolaridade 
                    '******************************************************************

                    glbSQL = "SELECT A.cdNivelEscoladRMIP, B.cdNivel "
                    glbSQL = glbSQL & " FROM RMIP2NivelEscolad A, RMIPNivelEscolad B "
                    ' The RMIP2NivelEscolad mapping is keyed by the contract's cargo code, not by
                    ' a person field. ecg carries the mapped RMIP level, or 0 when the cargo has
                    ' no mapping.
                    glbSQL = glbSQL & " Where A.cdNivelEscolad = " & SnpDadosPessoa!cdCargo.Value
                    glbSQL = glbSQL & " And A.cdNivelEscoladRMIP = B.cdNivel"

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)


                    If Not snpWk.EOF Then
                        xELem2 = xmlDoc.CriaElemento("ecg", snpWk!cdNivelEscoladRMIP.Value, xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("ecg", "0", xELem2.ParentNode)

                    End If
                    snpWk.Close()

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência fgn
                    '******************************************************************
                    loclinha1 = ""
                    ' fgn is whatever BuscaCargoComissao returns for this matrícula, contract and
                    ' cargo, written unchanged.
                    loclinha1 = BuscaCargoComissao(SnpDadosPessoa!cdMatricula.Value, SnpDadosPessoa!Sqcontrato.Value, SnpDadosPessoa!cdCargo.Value)
                    xELem2 = xmlDoc.CriaElemento("fgn", loclinha1, xELem2.ParentNode)

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência fgs
                    '******************************************************************
                    Loclinha2 = ""
                    ' fgs joins structure, group and sequence with dashes. When all three are
                    ' empty the text is just "--", which has length 2 and is blanked. Longer text
                    ' is cut to 8 characters, so 1-12-345 stays whole and 10-12-345 becomes
                    ' 10-12-34.
                    Loclinha2 = SnpDadosPessoa!cdEstruturaSalarial.Value & "-" & SnpDadosPessoa!cdGrupoFaixaSalarial.Value & "-" & SnpDadosPessoa!nrSequenciaFaixa.Value
                    If VB6Methods.Len6(Loclinha2) = 2 Then
                        Loclinha2 = ""
                    ElseIf VB6Methods.Len6(Loclinha2) > 8 Then
                        Loclinha2 = Mid(Loclinha2, 1, 8)
                    End If
                    xELem2 = xmlDoc.CriaElemento("fgs", Loclinha2, xELem2.ParentNode)

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência lot
                    '******************************************************************

                    glbSQL = "SELECT CdOrganograma FROM EMPRESA"

                    ' The company's organogram code decides lot. A code of 0, or no Empresa row,
                    ' leaves lot empty. Otherwise RmipProcuraOrgaoPai receives the contract's
                    ' cdlocal and that code, and its result is uppercased and cut to 40
                    ' characters.
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If Not snpWk.EOF Then
                        locCdOrganograma = snpWk!cdOrganograma.Value
                        snpWk.Close()
                    Else
                        locCdOrganograma = 0
                        snpWk.Close()
                    End If

                    If locCdOrganograma = 0 Then
                        xELem2 = xmlDoc.CriaElemento("lot", "", xELem2.ParentNode)
                    Else
                        locOrgaoPai = UCase(Mid(RmipProcuraOrgaoPai(SnpDadosPessoa!cdlocal.Value, locCdOrganograma), 1, 40))
                        xELem2 = xmlDoc.CriaElemento("lot", locOrgaoPai, xELem2.ParentNode)
                    End If

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência loc
                    '******************************************************************
                    glbSQL = "SELECT cdLocalTrabalho FROM RMIPLocalTrabalhoMunicipio"
                    ' The branch's municipality is mapped to an RMIP work-place code padded to
                    ' three digits, so 7 becomes 007. With no mapping the value is 000.
                    glbSQL = glbSQL & " WHERE cdMunicipio = " & SnpDadosPessoa!cdMunfilial.Value
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If Not snpWk.EOF Then
                        xELem2 = xmlDoc.CriaElemento("loc", VB6Methods.Format6(snpWk!cdLocalTrabalho.Value, "000", 0, 0), xELem2.ParentNode)
                    Else
                        xELem2 = xmlDoc.CriaElemento("loc", "000", xELem2.ParentNode)
                    End If
                    snpWk.Close()


                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência CQD CCR CCG FCG CCL SCL CRF
                    '******************************************************************

                    glbSQL = "SELECT * FROM RMIP2Quadro"
                    ' When the cargo has an RMIP2Quadro row, cqd is written as stored. A positive
                    ' quadro fills career, cargo, function, class and series from that row, with a
                    ' career or cargo code of 0 written as a space. A quadro of 0, or no row at
                    ' all (which writes cqd 00), gets the fixed placeholders: spaces, with fcg 0.
                    glbSQL = glbSQL & " WHERE cdcargo = " & SnpDadosPessoa!cdCargo.Value
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If Not snpWk.EOF Then
                        xELem2 = xmlDoc.CriaElemento("cqd", snpWk!cdQuadroRMIP.Value, xELem2.ParentNode)
                        If Val(snpWk!cdQuadroRMIP.Value) > 0 Then
                            xELem2 = xmlDoc.CriaElemento("ccr", If(Val(snpWk!cdcarreira.Value) = 0, " ", snpWk!cdcarreira.Value), xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("ccg", If(Val(snpWk!cdCargoEfetivo.Value) = 0, " ", snpWk!cdCargoEfetivo.Value), xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("fcg", snpWk!cdFuncaoCargo.Value, xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("ccl", snpWk!inClasse.Value, xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("scl", snpWk!inSerie.Value, xELem2.ParentNode)
                            ' Reference numbers 13 to 16 become the letters A to D, and 17 becomes
                            ' 0. Other references are written as stored, and a blank reference
                            ' becomes a single space.
                            Select Case snpWk!nrReferencia.Value
                                Case 13
                                    xELem2 = xmlDoc.CriaElemento("crf", "A", xELem2.ParentNode)
                                Case 14
                                    xELem2 = xmlDoc.CriaElemento("crf", "B", xELem2.ParentNode)
                                Case 15
                                    xELem2 = xmlDoc.CriaElemento("crf", "C", xELem2.ParentNode)
                                Case 16
                                    xELem2 = xmlDoc.CriaElemento("crf", "D", xELem2.ParentNode)
                                Case 17
                                    xELem2 = xmlDoc.CriaElemento("crf", "0", xELem2.ParentNode)
                                Case Else
                                    xELem2 = xmlDoc.CriaElemento("crf", If(Trim(snpWk!nrReferencia.Value) = "", " ", snpWk!nrReferencia.Value), xELem2.ParentNode)
                            End Select
                        Else
                            xELem2 = xmlDoc.CriaElemento("ccr", " ", xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("ccg", " ", xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("fcg", "0", xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("ccl", " ", xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("scl", " ", xELem2.ParentNode)
                            xELem2 = xmlDoc.CriaElemento("crf", " ", xELem2.ParentNode)
                        End If
                    Else
                        xELem2 = xmlDoc.CriaElemento("cqd", "00", xELem2.ParentNode)
                        xELem2 = xmlDoc.CriaElemento("ccr", " ", xELem2.ParentNode)
                        xELem2 = xmlDoc.CriaElemento("ccg", " ", xELem2.ParentNode)
                        xELem2 = xmlDoc.CriaElemento("fcg", "0", xELem2.ParentNode)
                        xELem2 = xmlDoc.CriaElemento("ccl", " ", xELem2.ParentNode)
                        xELem2 = xmlDoc.CriaElemento("scl", " ", xELem2.ParentNode)
                        xELem2 = xmlDoc.CriaElemento("crf", " ", xELem2.ParentNode)


                    End If

                    '******************************************************************
                    ' lol
                    '******************************************************************

                    xELem2 = xmlDoc.CriaElemento("lol", "", xELem2.ParentNode)

                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência TID
                    '******************************************************************
                    glbSQL = "SELECT cdFaixaSalarial, dsMascara FROM SalarioFaixa, SalarioEstrutura"
                    ' Finds the salary band code for the contract's structure, group and sequence,
                    ' and replaces locMascaraEstSal with that structure's mask. loccdFaixaSalarial
                    ' feeds the tid comparisons below.
                    glbSQL = glbSQL & " WHERE SalarioFaixa.cdEstruturaSalarial = " & SnpDadosPessoa!cdEstruturaSalarial.Value
                    glbSQL = glbSQL & "   AND cdGrupoFaixaSalarial = " & SnpDadosPessoa!cdGrupoFaixaSalarial.Value
                    glbSQL = glbSQL & "   AND nrSequenciaFaixa = " & SnpDadosPessoa!nrSequenciaFaixa.Value
                    glbSQL = glbSQL & "   AND SalarioFaixa.cdEstruturaSalarial = SalarioEstrutura.cdEstruturaSalarial"

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWork2)

                    If Not snpWork2.EOF Then
                        loccdFaixaSalarial = snpWork2!cdFaixaSalarial.Value
                        locMascaraEstSal = snpWork2!dsMascara.Value
                    End If
                    snpWork2.Close()

                    glbSQL = "SELECT * FROM RMIP_Tide"
                    ' tid compares the newest RMIP_Tide row at or before the competence with the
                    ' contract's salary position. It writes 1 when structure, group and band all
                    ' match. It writes 2 otherwise, or when no Tide row qualifies.
                    glbSQL = glbSQL & " WHERE  Month(DtCompetencia) <= " & Month(mskdtCompetencia.FormattedText)
                    glbSQL = glbSQL & " AND YEAR(dtcompetencia) <= " & Year(mskdtCompetencia.FormattedText)
                    glbSQL = glbSQL & " ORDER BY dtCompetencia desc"

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If snpWk.EOF Then
                        xELem2 = xmlDoc.CriaElemento("tid", "2", xELem2.ParentNode)
                    Else
                        ' MoveFirst puts the cursor on the newest Tide row, because of the
                        ' descending order, and that row alone is compared.
                        snpWk.MoveFirst()
                        glbSQL = " SELECT  CdMatricula, SqContrato, dtValidade, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrSequenciaFaixa"
                        glbSQL = glbSQL & "  FROM HISTORICOSALARIAL "
                        glbSQL = glbSQL & " WHERE CdMatricula = " & SnpDadosPessoa!cdMatricula.Value
                        glbSQL = glbSQL & " AND SqContrato = " & SnpDadosPessoa!Sqcontrato.Value
                        glbSQL = glbSQL & " AND month(dtValidade) <= " & Month(mskdtCompetencia.FormattedText)
                        glbSQL = glbSQL & " AND year(dtValidade) <= " & Year(mskdtCompetencia.FormattedText)
                        glbSQL = glbSQL & " ORDER BY dtValidade DESC"

                        ' The salary position compared depends on the history query. If the query
                        ' cannot open, it is the contract's structure and group with
                        ' loccdFaixaSalarial. If it has rows, it is the newest history row. If it
                        ' has none, it is snpFuncionario's structure and group with
                        ' loccdFaixaSalarial.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, loccd12) Then
                            If snpWk!cdEstruturaSalarial.Value = SnpDadosPessoa!cdEstruturaSalarial.Value And snpWk!cdGrupoSalarial.Value = SnpDadosPessoa!cdGrupoFaixaSalarial.Value And snpWk!cdSeqFaixaSalarial.Value = loccdFaixaSalarial Then
                                xELem2 = xmlDoc.CriaElemento("tid", "1", xELem2.ParentNode)
                            Else
                                xELem2 = xmlDoc.CriaElemento("tid", "2", xELem2.ParentNode)
                            End If
                        ElseIf loccd12.RecordCount > 0 Then
                            If snpWk!cdEstruturaSalarial.Value = loccd12!cdEstruturaSalarial.Value And snpWk!cdGrupoSalarial.Value = loccd12!cdGrupoFaixaSalarial.Value And snpWk!cdSeqFaixaSalarial.Value = loccd12!nrSequenciaFaixa.Value Then
                                xELem2 = xmlDoc.CriaElemento("tid", "1", xELem2.ParentNode)
                            Else
                                xELem2 = xmlDoc.CriaElemento("tid", "2", xELem2.ParentNode)
                            End If
                        Else
                            If snpWk!cdEstruturaSalarial.Value = snpFuncionario!cdEstruturaSalarial.Value And snpWk!cdGrupoSalarial.Value = snpFuncionario!cdGrupoFaixaSalarial.Value And (snpWk!cdSeqFaixaSalarial.Value & "") = loccdFaixaSalarial Then
                                xELem2 = xmlDoc.CriaElemento("tid", "1", xELem2.ParentNode)
                            Else
                                xELem2 = xmlDoc.CriaElemento("tid", "2", xELem2.ParentNode)
                            End If
                        End If

                    End If
                    '******************************************************************
                    ' Funcoes responsáveis por verificar ocorrência FUNDO DE PREVIDENcia
                    '******************************************************************


                    glbSQL = "SELECT * FROM RMIPTipoFundoVinculo"
                    ' tfd is FF when the vínculo's fund type is 1, FP for any other fund type, and
                    ' a single space when the vínculo has no fund row.
                    glbSQL = glbSQL & " WHERE cdVinculo = " & SnpDadosPessoa!cdVinculoEmpregaticio.Value
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                    If Not snpWk.EOF Then
                        If snpWk!cdFundo.Value = 1 Then
                            xELem2 = xmlDoc.CriaElemento("tfd", "FF", xELem2.ParentNode)
                        Else
                            xELem2 = xmlDoc.CriaElemento("tfd", "FP", xELem2.ParentNode)
                        End If
                    Else
                        xELem2 = xmlDoc.CriaElemento("tfd", " ", xELem2.ParentNode)
                    End If
                    snpWk.Close()

                    ' agrgs hangs from the saved carg, and xELemAttr2 keeps it as the parent for
                    ' every agrg of this contract.
                    xELem2 = xmlDoc.CriaElemento("agrgs", Nothing, xELemAgregado)

                    xELemAttr2 = xELem2


                    glbSQL = "Select * From HistoricoFundoPrevidencia "
                    ' Collects the contract's pension funds still open at the start of the
                    ' competence: fund code above 0, and either an end date on or after day one or
                    ' no end date. The date is written in Jet #mm/dd/yyyy# form, so 03/2024
                    ' becomes #03/01/2024#. These rows drive the inc test and are closed once the
                    ' contract is done.
                    glbSQL = glbSQL & " Where (cdMatricula =" & SnpDadosPessoa!cdMatricula.Value
                    glbSQL = glbSQL & "    and sqContrato =" & SnpDadosPessoa!Sqcontrato.Value & ")"
                    glbSQL = glbSQL & "   and (cdFundoPrevidencia > 0)"

                    glbSQL = glbSQL & "   and (dtFim >= #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "    or  dtFim is null)"

                    glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia"

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, loccd22)


                    '
                    '**************************************************************
                    '   Processo Referente a Folha ou Rescisão.
                    '**************************************************************

                    glbSQL = "cdMatricula = " & SnpDadosPessoa!cdMatricula.Value
                    ' Restricts snpFilterFichaProc to this contract. snpVerba becomes a new
                    ' snapshot holding only those payroll rows.
                    glbSQL = glbSQL & " AND sqContrato = " & SnpDadosPessoa!Sqcontrato.Value
                    snpFilterFichaProc.Filter = glbSQL
                    snpVerba = snpFilterFichaProc.OpenRecordset(Nothing, dbOpenSnapShot)
                    ' The GoTo pair forms a loop, with TestaIgual as its test and TestaFicha as
                    ' its body. An empty snapshot goes straight to the test, which falls through
                    ' to the next contract. Otherwise the cursor is placed on the first row and
                    ' the test sends control into the body.
                    If snpVerba.EOF Then
                        GoTo TestaIgual
                    End If

                    snpVerba.MoveFirst()

                    GoTo TestaIgual

' Each pass handles one group of rows for a verb. The pass ends by moving snpVerba to the row
' after the group.
TestaFicha:

                    ' locVlProcesso is zeroed here and read after the group, so only the
                    ' CalculaValor calls in between decide the amount written for this group.
                    locVlProcesso = 0

                    ' Records that snpVerba had rows, so the closing steps know to close it.
                    locSelecionouVerba = True

                    VB6Methods.DoEvents6()
                    If locCancela = True Then
                        GoTo fim_arquivoXML
                    End If

                    '********************************************************************
                    '   RMIPmov - Verbas Processo
                    '********************************************************************

                    '********************************************************************
                    '     SOMA PARCELA DO MESMO SERVIÇO
                    '********************************************************************

                    loccdVerba = snpVerba!cdVerba.Value
                    ' Rows are summed while they share loccdVerba. Example: rows A, A marked C,
                    ' then B. Both A rows are summed, then B sets loccdVerba to B and the cursor
                    ' steps back to the second A. The While test fails there, so the outputs below
                    ' read that second A row.
                    While snpVerba!cdVerba.Value = loccdVerba

                        Call CalculaValor(14, snpVerba!inOperacao.Value, snpVerba!InValor.Value, snpVerba!TpCategoria.Value, snpVerba!vlMensal.Value, snpVerba!vlIntegral.Value, snpVerba!inRetificacao.Value)

                        snpVerba.MoveNext()

                        If Not snpVerba.EOF Then
                            ' A following row leaves loccdVerba unchanged when it has the same
                            ' verb and inRetificacao C, or when it is marked D. Any other row
                            ' takes over loccdVerba and the cursor steps back onto the last summed
                            ' row.
                            If Not ((snpVerba!cdVerba.Value = loccdVerba And snpVerba!inRetificacao.Value = "C") Or snpVerba!inRetificacao.Value = "D") Then
                                loccdVerba = snpVerba!cdVerba.Value
                                snpVerba.MovePrevious()
                            End If
                        Else
                            ' At the end of the snapshot, loccdVerba becomes 0 and the cursor
                            ' steps back to the last row. This ends the loop with a valid current
                            ' row for the outputs.
                            loccdVerba = 0
                            snpVerba.MovePrevious()
                        End If

                    End While

                    ' Only a positive total produces an agrg. A group summing to zero or less
                    ' leaves nothing in the file.
                    If locVlProcesso > 0 Then

                        ' The agrg is created under the agrgs saved in xELemAttr2, and is itself
                        ' saved in xELemAttr3 so that tipo becomes its first child.
                        xELem2 = xmlDoc.CriaElemento("agrg", Nothing, xELemAttr2)

                        xELemAttr3 = xELem2


                        If Not snpVerba.EOF Then

                            ' tipo is 1 for categories V and P, and 2 for category D.
                            If snpVerba!TpCategoria.Value = "V" Or snpVerba!TpCategoria.Value = "P" Then
                                xELem2 = xmlDoc.CriaElemento("tipo", "1", xELemAttr3)
                            ElseIf snpVerba!TpCategoria.Value = "D" Then
                                xELem2 = xmlDoc.CriaElemento("tipo", "2", xELemAttr3)
                            End If

                        End If

                        If Not snpVerba.EOF Then
                            ' cod is the first four characters of the verb code. des is the
                            ' uppercased description cut to 35 characters.
                            xELem2 = xmlDoc.CriaElemento("cod", Mid(snpVerba!cdVerba.Value, 1, 4), xELem2.ParentNode)
                        Else
                            xELem2 = xmlDoc.CriaElemento("cod", "0000", xELem2.ParentNode)
                        End If

                        If Not snpVerba.EOF Then
                            xELem2 = xmlDoc.CriaElemento("des", Mid(UCase(snpVerba!dsVerba.Value), 1, 35), xELem2.ParentNode)
                        Else
                            xELem2 = xmlDoc.CriaElemento("des", "", xELem2.ParentNode)

                        End If

                        If locVlProcesso > 0 Then
                            ' The amount goes through supConverteNumeroFormatoAmericano, the same
                            ' conversion used for ein and efg in the header.
                            xELem2 = xmlDoc.CriaElemento("val", SULibrary.modSUSQL.supConverteNumeroFormatoAmericano((locVlProcesso)), xELem2.ParentNode)
                        Else
                            xELem2 = xmlDoc.CriaElemento("val", "0,00", xELem2.ParentNode)

                        End If

                        ' inc is 2 for every discount. For other categories, regime C gives 1, and
                        ' otherwise the vínculo's INSS type decides: 1 or C gives 1, while E, T or
                        ' 2 depend on the open pension funds.
                        If snpVerba!TpCategoria.Value = "D" Then
                            xELem2 = xmlDoc.CriaElemento("inc", "2", xELem2.ParentNode)
                        Else
                            Select Case LocTpRegime
                                Case "C"
                                    xELem2 = xmlDoc.CriaElemento("inc", "1", xELem2.ParentNode)

                                Case Else

                                    Select Case locTpInssVinc
                                        Case "1", "C"
                                            xELem2 = xmlDoc.CriaElemento("inc", "1", xELem2.ParentNode)

                                        Case "E", "T", "2"
                                            ' Each open fund row produces its own inc element. It
                                            ' is 3 when the verb belongs to an incidence whose
                                            ' base verb is the fund's folha or férias base, and 2
                                            ' otherwise. The 13th-salary base joins the test for
                                            ' type 9 when LocTransita13Folha is set, and always
                                            ' for type 6. Two open funds therefore give two inc
                                            ' elements in one agrg.
                                            If loccd22.RecordCount > 0 Then
                                                loccd22.MoveFirst()
                                                While Not loccd22.EOF
                                                    glbSQL = "Select IncidenciaCalculo.cdVerba as IcdVerba, VerbaIncidencia.cdVerba as VcdVerba from IncidenciaCalculo, VerbaIncidencia, TipoFundoPrevidencia"
                                                    glbSQL = glbSQL & " where IncidenciaCalculo.cdIncidencia = VerbaIncidencia.cdIncidencia"
                                                    glbSQL = glbSQL & " and VerbaIncidencia.cdVerba = " & snpVerba!cdVerba.Value
                                                    glbSQL = glbSQL & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & loccd22!cdFundoPrevidencia.Value
                                                    glbSQL = glbSQL & " and (IncidenciaCalculo.CdVerba = TIPOFUNDOPREVIDENCIA.cdVerbaBaseFolha "
                                                    glbSQL = glbSQL & " OR IncidenciaCalculo.CdVerba = TIPOFUNDOPREVIDENCIA.cdVerbaBaseFerias "
                                                    If LocTransita13Folha = True And locTpcalculo = 9 Then
                                                        glbSQL = glbSQL & "  OR  IncidenciaCalculo.CdVerba = TIPOFUNDOPREVIDENCIA.cdVerbaBase13Slr "
                                                    ElseIf locTpcalculo = 6 Then
                                                        glbSQL = glbSQL & "  OR  IncidenciaCalculo.CdVerba = TIPOFUNDOPREVIDENCIA.cdVerbaBase13Slr "
                                                    End If
                                                    glbSQL = glbSQL & "  ) "

                                                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWork)

                                                    If Not snpWork.EOF Then
                                                        xELem2 = xmlDoc.CriaElemento("inc", "3", xELem2.ParentNode)
                                                    Else
                                                        xELem2 = xmlDoc.CriaElemento("inc", "2", xELem2.ParentNode)
                                                    End If
                                                    snpWork.Close()

                                                    loccd22.MoveNext()
                                                End While

                                            Else
                                                ' With no open fund, these INSS types give inc 2.
                                                xELem2 = xmlDoc.CriaElemento("inc", "2", xELem2.ParentNode)
                                            End If

                                        Case Else
                                            ' Any other INSS type writes a single space.
                                            xELem2 = xmlDoc.CriaElemento("inc", " ", xELem2.ParentNode)

                                            glbSnapShot.Close()

                                    End Select

                            End Select
                        End If

                        ' car is 4 for a P or V row marked D, and 3 for a discount marked C. Both
                        ' categories otherwise give 1, and any other category writes no car.
                        Select Case snpVerba!TpCategoria.Value

                            Case "P", "V"
                                If snpVerba!inRetificacao.Value = "D" Then
                                    xELem2 = xmlDoc.CriaElemento("car", "4", xELem2.ParentNode)
                                Else
                                    xELem2 = xmlDoc.CriaElemento("car", "1", xELem2.ParentNode)
                                End If

                            Case "D"  'descontos
                                If snpVerba!inRetificacao.Value = "C" Then
                                    xELem2 = xmlDoc.CriaElemento("car", "3", xELem2.ParentNode)
                                Else
                                    xELem2 = xmlDoc.CriaElemento("car", "1", xELem2.ParentNode)
                                End If
                        End Select

                        ' agr is the verb's configured RMIPVerbas column. An unconfigured verb
                        ' gets 12 for categories P and V and 26 for any other category.
                        glbSQL = "SELECT * FROM RMIPVerbas"
                        glbSQL = glbSQL & " WHERE cdverba = " & snpVerba!cdVerba.Value

                        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbUseJet, glbPlataforma, snpWk)

                        If snpWk.EOF Then


                            Select Case snpVerba!TpCategoria.Value
                                Case "P", "V"
                                    xELem2 = xmlDoc.CriaElemento("agr", "12", xELem2.ParentNode)
                                Case Else
                                    xELem2 = xmlDoc.CriaElemento("agr", "26", xELem2.ParentNode)
                            End Select
                        Else
                            ' If a verb is configured in several columns, the first returned row
                            ' decides agr.
                            xELem2 = xmlDoc.CriaElemento("agr", VB6Methods.Format6(snpWk!cdcoluna.Value, "0", 0, 0), xELem2.ParentNode)
                        End If
                        snpWk.Close()
                    End If

                    ' Steps from the group's last row to the first row of the next group before
                    ' the loop test.
                    snpVerba.MoveNext()

TestaIgual:

                    If Not snpVerba.EOF Then
                        GoTo TestaFicha
                    End If

                    SnpDadosPessoa.MoveNext()
                    ' loccd22 was opened for this contract alone and is closed before the next
                    ' contract's query.
                    loccd22.Close()

                End While
            End If

            ' Advances to the next employee row, whether it opened a func or was skipped as a
            ' repeated CPF.
            snpFuncionario.MoveNext()
        End While

        VB6Methods.DoEvents6()

        ' A cancellation or an empty selection goes to the cleanup block, which tells the two
        ' cases apart.
        If locCancela = True Or snpFuncionario.RecordCount = 0 Then
            GoTo fim_arquivoXML
        End If

        ' Closes recordsets only when the flags show they were opened with rows.
        If locSelecionou Then
            snpFuncionario.Close()

        End If

        If locSelecionouVerba Then
            snpVerba.Close()
        End If

        snpFilterFicha.Close()

        ' The document is written to the path in txtNMArquivo. That is either the name the user
        ' typed or the default built at the start.
        xmlDoc.SalvaDocumento(txtNMArquivo.Text)

        xmlDoc.DestroiDocumento()

        xmlDoc = Nothing

        Call supSMsgBox("Arquivo gerado com sucesso.", 64)

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        Call subHabilitaCampos(True)

        Exit Function

fim_arquivoXML:

        VB6Methods.DoEvents6()
        ' No employee rows means no document was built. The recordset is closed and the user sees
        ' the no-data message.
        If snpFuncionario.RecordCount = 0 Then

            snpFuncionario.Close()

            Call supSMsgBox("Não existem dados para a Geração do Arquivo.", 64)
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False

            Call subHabilitaCampos(True)
        Else
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False

            If locSelecionou Then
                snpFuncionario.Close()
            End If

            If locSelecionouVerba Then
                snpVerba.Close()
            End If

            ' A cancelled run discards the document without saving. locCancela is cleared so the
            ' next run does not stop at its first check.
            If locCancela = True Then
                xmlDoc.DestroiDocumento()

                xmlDoc = Nothing

                locCancela = False

                Call subHabilitaCampos(True)

            Else
                ' Reached without cancellation, the document is saved and released exactly as in
                ' the normal ending above.
                xmlDoc.SalvaDocumento(txtNMArquivo.Text)

                xmlDoc.DestroiDocumento()

                xmlDoc = Nothing

                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False

                Call subHabilitaCampos(True)
            End If
        End If

    End Function

End Class
