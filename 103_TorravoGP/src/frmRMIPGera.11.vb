' Collects the data for an RMIP export and handles the form's input and helpers. The main path is
' SelecionaRMIPFuncionarios, which opens five recordsets for the competence month typed in
' mskdtCompetencia. The first holds employees. The other four hold FichaFinanceira rows: verbs
' mapped to columns 1 to 13, verbs mapped for processing, verbs mapped to columns 14 to 16, and a
' fixed list of verbs. Every query reuses glbSQL and the shared dadosSelecaoFuncionario,
' locTpcalculo and LocTransita13Folha. The rest validates the screen, builds and filters the
' output file name, strips control characters from LocRegistro, toggles the controls and writes a
' sample XML skeleton.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ControlArrayHelper

Partial Class frmRMIPGera
    Inherits frmBase


    ''' <summary>
    ''' The five queries run in a fixed order and share glbSQL, so each text is fully rebuilt before
    ''' its recordset opens. The method stops at the first recordset that fails to open.
    ''' </summary>
    Private Function SelecionaRMIPFuncionarios() As Short

        ' The default result is 0, so every early Exit Function reports failure; only the last
        ' line sets -1, which is True in VB.
        SelecionaRMIPFuncionarios = 0

        'Selecao de Funcionario
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' A zero organogram means none was chosen. The main organogram is written back into
            ' dadosSelecaoFuncionario, so the mask, header level and WHERE clause below all use
            ' the same value.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' Calcular nivel maximo para gerar dados
        locNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0

        ' The mask length is computed only for a positive level. With level 0 it stays 0.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' The competence field holds only month and year, so "01/" is prefixed to make the first
        ' day of that month. The same first-day value is rebuilt in every query below.
        locDiasMes = CalculaNrDiasMes((VB6Methods.Format6("01" & "/" & mskdtCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)))

        ' DoEvents lets the notice panel repaint before the slow queries start.
        VB6Methods.DoEvents6()
        pnlAviso.Caption = "Aguarde... Selecionando."
        locTabelaWork = "Funcionario"

        ' The yyyymm texts are fixed width, so their text order is chronological. A work table is
        ' needed when the selection starts in a month before glbDtRef, or when the cedência or
        ' função flags are set.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' Timer6 gives seconds since midnight, formatted to six digits to name the work table.
            ' For example, 3725.4 seconds gives "Work003725".
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, 0, 0, 0)
        End If

        glbSQL = "SELECT Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & " Funcionario.*, Funcionario.cdCargo as cargo, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel "

        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "

        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        ' The organogram code is concatenated as a number, so it carries no quotes.
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        'SE O FUNCIONARIO ESTIVER ATIVO ou Rescisão maior que primeiro dia do mês de competência
        glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR ((Funcionario.dtRescisao "
        ' The date is written as mm/dd/yyyy between # signs, the date literal form this SQL
        ' dialect expects. It keeps active employees and those terminated on or after the first
        ' day of the competence month.
        glbSQL = glbSQL & "         >= #" & VB6Methods.Format6("01" & "/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#))) "

        ' The EXISTS clause keeps only employees who have a FichaFinanceira row for this
        ' competence and the same contract.
        glbSQL = glbSQL & " AND EXISTS( "
        glbSQL = glbSQL & "     SELECT cdmatricula FROM FichaFinanceira as FF "
        glbSQL = glbSQL & "            WHERE FF.cdmatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & "              AND FF.sqcontrato = Funcionario.sqContrato"
        glbSQL = glbSQL & "              AND FF.dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

        ' Extra selection filters are appended before ORDER BY so they stay inside the WHERE
        ' clause.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        glbSQL = glbSQL & " ORDER BY Pessoa.nmPessoa"

        If locTabelaWork <> "Funcionario" Then
            ' With a work table in use, the finished text is rewritten to read from it instead of
            ' Funcionario.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' If the employee recordset cannot be opened, the method returns 0 and none of the
        ' FichaFinanceira queries run.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFuncionario) Then
            Exit Function
        End If
        ' **************************************************************
        '  SELECT - Fichafinanceira
        ' **************************************************************
        glbSQL = "SELECT distinct cdmatricula, sqcontrato, Fichafinanceira.cdVerba, VlMensal, VlIntegral, inRetificacao, "
        glbSQL = glbSQL & " dtCompetencia,  tpCalculo, sqHabilitacao, vlCOmplemento, "
        glbSQL = glbSQL & " Verba.TpCategoria,  Verba.dsVerba, RMIPVerbas.inOperacao, RMIPVerbas.InValor "

        glbSQL = glbSQL & " FROM FichaFinanceira, verba, RMIPVerbas"
        glbSQL = glbSQL & " WHERE (Fichafinanceira.cdVerba = Verba.cdVerba) "
        glbSQL = glbSQL & " AND   (Fichafinanceira.cdVerba = RMIPVerbas.cdVerba) "
        glbSQL = glbSQL & " AND   (Verba.cdVerba = RMIPVerbas.cdVerba) "
        ' Only rows of the competence month with sqHabilitacao above zero are read.
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND sqHabilitacao > 0 "
        ' This recordset takes columns 1 to 13 and snpEncargos takes 14 to 16, so a verb mapped to
        ' one of those columns lands in exactly one of the two.
        glbSQL = glbSQL & " AND RMIPVerbas.cdColuna in (1,2,3,4,5,6,7,8,9,10,11,12,13)"
        glbSQL = glbSQL & " AND tpCalculo in ("

        ' Each value is followed by a comma. With locTpcalculo 9 and the 13th-transit flag set the
        ' list is "9,6,"; with the flag clear it is "9,"; for any other type it is "6,". Every
        ' branch adds at least one value.
        If locTpcalculo = 9 Then
            glbSQL = glbSQL & "9,"
            If (LocTransita13Folha) Then
                glbSQL = glbSQL & "6,"
            End If
        Else
            glbSQL = glbSQL & "6,"
        End If

        ' Dropping the last character removes the trailing comma, for example "9,6," becomes
        ' "9,6". Because one value is always present, the "(" is never cut.
        glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, snpFilterFicha) Then
            Exit Function
        End If

        ' **************************************************************
        '  SELECT - Fichafinanceira - Arredondamento do Processamento
        ' **************************************************************
        glbSQL = "SELECT DISTINCT cdmatricula, sqcontrato, Fichafinanceira.cdVerba, VlMensal, VlIntegral, inRetificacao, "
        glbSQL = glbSQL & " dtCompetencia,  tpCalculo, sqHabilitacao, vlCOmplemento, "
        glbSQL = glbSQL & " Verba.TpCategoria,  Verba.dsVerba, RMIPVerbasProcesso.inOperacao, RMIPVerbasProcesso.InValor, RMIPVerbasProcesso.cdBaseCalculo, "
        ' Category 'V' is classified as 'P' and every other category stays as it is.
        glbSQL = glbSQL & " CASE WHEN Verba.tpCategoria in ('V') then 'P' "
        glbSQL = glbSQL & "      ELSE Verba.tpCategoria "
        glbSQL = glbSQL & "      END "
        glbSQL = glbSQL & " as cdCategoriaClassifica "

        ' This query reads RMIPVerbasProcesso without a column filter, so every verb mapped there
        ' is returned. It also brings cdBaseCalculo.
        glbSQL = glbSQL & " FROM FichaFinanceira, verba, RMIPVerbasProcesso"
        glbSQL = glbSQL & " WHERE (Fichafinanceira.cdVerba = Verba.cdVerba) "
        glbSQL = glbSQL & " AND   (Fichafinanceira.cdVerba = RMIPVerbasProcesso.cdVerba) "
        glbSQL = glbSQL & " AND   (Verba.cdVerba = RMIPVerbasProcesso.cdVerba) "
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND sqHabilitacao > 0 "
        glbSQL = glbSQL & " AND tpCalculo in ("

        If locTpcalculo = 9 Then
            glbSQL = glbSQL & "9,"
            If (LocTransita13Folha) Then
                glbSQL = glbSQL & "6,"
            End If
        Else
            glbSQL = glbSQL & "6,"
        End If

        glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
        glbSQL = glbSQL & ")"
        ' Rows of one registration and verb come out adjacent, ordered by retification. Within
        ' those, the classified category sorts descending.
        glbSQL = glbSQL & " ORDER BY cdMatricula, Fichafinanceira.cdVerba, Fichafinanceira.inRetificacao, cdCategoriaClassifica DESC"

        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, snpFilterFichaProc) Then
            Exit Function
        End If

        ' **************************************************************
        '  SELECT - Encargos em FICHAFINANCEIRA do Funcionario
        ' **************************************************************
        glbSQL = "SELECT DISTINCT cdmatricula, sqcontrato, Fichafinanceira.cdVerba, VlMensal, VlIntegral, inRetificacao, "
        glbSQL = glbSQL & " dtCompetencia,  tpCalculo, sqHabilitacao, vlCOmplemento,"
        glbSQL = glbSQL & " Verba.TpCategoria,  Verba.dsVerba, RMIPVerbas.inOperacao, RMIPVerbas.InValor "

        glbSQL = glbSQL & " FROM FichaFinanceira, verba, RMIPVerbas"
        glbSQL = glbSQL & " WHERE (Fichafinanceira.cdVerba = Verba.cdVerba) "
        glbSQL = glbSQL & " AND   (Fichafinanceira.cdVerba = RMIPVerbas.cdVerba) "
        glbSQL = glbSQL & " AND   (Verba.cdVerba = RMIPVerbas.cdVerba) "
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND sqHabilitacao > 0 "
        ' Only verbs mapped to columns 14 to 16 come here, with the same month, habilitation and
        ' calculation-type rules as the other queries.
        glbSQL = glbSQL & " AND RMIPVerbas.cdColuna in (14,15,16)"
        glbSQL = glbSQL & " AND tpCalculo in ("

        If locTpcalculo = 9 Then
            glbSQL = glbSQL & "9,"
            If (LocTransita13Folha) Then
                glbSQL = glbSQL & "6,"
            End If
        Else
            glbSQL = glbSQL & "6,"
        End If

        glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, snpEncargos) Then
            Exit Function
        End If
        ' **************************************************************
        ' Situações da Verba em FICHAFINANCEIRA do Funcionario
        ' **************************************************************
        glbSQL = "SELECT DISTINCT cdmatricula, sqcontrato, Fichafinanceira.cdVerba, VlMensal, VlIntegral, inRetificacao, "
        glbSQL = glbSQL & " dtCompetencia,  tpCalculo, sqHabilitacao, vlCOmplemento, "
        glbSQL = glbSQL & " Verba.TpCategoria,  Verba.dsVerba "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba "
        glbSQL = glbSQL & " WHERE (Fichafinanceira.cdVerba = Verba.cdVerba) "
        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01" & "/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND sqHabilitacao > 0 "
        ' A fixed list of verb codes is read without any RMIP mapping table, so these rows have no
        ' inOperacao or InValor.
        glbSQL = glbSQL & " AND Fichafinanceira.cdVerba in (1004,1166,1197,1299,1158)"
        glbSQL = glbSQL & " AND tpCalculo in ("

        If locTpcalculo = 9 Then
            glbSQL = glbSQL & "9,"
            If (LocTransita13Folha) Then
                glbSQL = glbSQL & "6,"
            End If
        Else
            glbSQL = glbSQL & "6,"
        End If

        glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 1)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, 1, glbPlataforma, snpVerbasOutras) Then
            Exit Function
        End If

        ' The result is reached only after all five recordsets opened.
        SelecionaRMIPFuncionarios = -1

    End Function

    ''' <summary>
    ''' Rebuilds LocRegistro one character at a time, keeping everything except CR, LF, backspace
    ''' and tab. For example, "A", tab, "B", CR, LF becomes "AB". The Short counter limits this to
    ''' 32767 characters.
    ''' </summary>
    Private Sub TiraEnter()
        Dim strCaracter As Short
        Dim strString As String = ""
        For strCaracter = 1 To VB6Methods.Len6(LocRegistro)
            If Mid(LocRegistro, strCaracter, 1) = vbCr Or Mid(LocRegistro, strCaracter, 1) = vbLf Or Mid(LocRegistro, strCaracter, 1) = vbBack Or Mid(LocRegistro, strCaracter, 1) = vbTab Then
                'caracter nao faz nada
            Else
                strString = strString & Mid(LocRegistro, strCaracter, 1)
            End If
        Next strCaracter

        LocRegistro = strString
    End Sub

    Private Function ValidaTela() As Short

        ' Returns -1 only when the competence date is consistent and a calculation type is chosen;
        ' any other path leaves 0.
        ValidaTela = 0

        'Validação da tela antes da geração do arquivo.

        'Dia
        If Not LocTemErro = ConsisteData("MskDtCompetencia") Then
            ' This runs when ConsisteData's result differs from LocTemErro, since Not applies to
            ' the whole comparison. locDtCompetencia receives the first day of the competence
            ' month.
            locDtCompetencia = VB6Methods.CDate6("01" & "/" & mskdtCompetencia.FormattedText)
            If Not supCampoPreenchido(Me.cboTipoCalculo) Then Exit Function
        Else
            Exit Function
        End If

        ValidaTela = -1

    End Function

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick

        Dim LocFlags As Integer
        Dim locTitulo As String

        Dim LocFileExtensao As String
        Dim locFiltro As String
        Dim LocIndiceFiltro As Short

        Try
            VB6Methods.DoEvents6()

            ' LocFileExtensao and the filter both restrict the dialog to XML files.
            LocFlags = 2048 '&H800            'Obriga usuario informar apenas um arquivo existente
            LocFileExtensao = "xml"
            ' The base name is cleared, so the name proposed to the dialog is just ".XML".
            locTxtNomeArq = ""

            Dim locextensao As String
            locextensao = locTxtNomeArq & ".XML"
            locTitulo = "Nome do Arquivo RMIP  "

            LocIndiceFiltro = 1
            locFiltro = "Arquivo RMIP (*.xml)"
            ' If the dialog returns false, the field is cleared; otherwise it takes the path
            ' chosen in cmd.
            If Not Seleciona_Arquivo(LocFlags, LocFileExtensao, locextensao, locTitulo, LocIndiceFiltro, locFiltro, 1) Then
                txtNMArquivo.Text = ""
            Else
                txtNMArquivo.Text = cmd.FileName
            End If

            ' Focus goes back to the button bar whether or not a file was picked.
            Call supVoltaCampo(sbbButtonBar)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtnmArquivo_Enter() Handles txtNMArquivo.Enter

        Try
            ' Each time the field is entered, the default name is rebuilt from the month and year
            ' of dtDe, overwriting what was typed. Month has no leading zero, so March gives
            ' "CLIENTE_3_" followed by the year.
            locTxtNomeArq = "CLIENTE" & "_" & Month(dadosSelecaoFuncionario.dtDe) & "_" & Year(dadosSelecaoFuncionario.dtDe)
            locnmDiretorio = VB6VariantMethods.CurDir6("")

            ' The check avoids a doubled backslash. The company code becomes a four-digit folder,
            ' for example 12 becomes "0012".
            If Strings.Right(glbPathDatabase, 1) = "\" Then
                txtNMArquivo.Text = glbPathDatabase & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".XML"
            Else
                txtNMArquivo.Text = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "\" & Trim(locTxtNomeArq) & ".XML"
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress

        Try
            ' Allowed keys are backspace (8), tab (9), period (46), digits plus colon (48 to 58),
            ' letters and backslash. Any other key is set to 0 and discarded. Underscore is not
            ' allowed, so the default name's underscores cannot be typed by hand.
            Select Case KeyAscii
                Case 8, 9, 46,
                    48 To 58, 65 To 90,
                    Asc("\"), 97 To 122

                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

        Try
            ' Each check exits on failure, leaving focus in the field; only when both pass does
            ' focus move to the button bar.
            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNMArquivo) Then
                Exit Sub
            End If

            Call supVoltaCampo(sbbButtonBar)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subHabilitaCampos(parHabilita As Boolean)

        ' The buttons, fields and frame are switched together.
        sbbButtonBar.Buttons("Gera").Enabled = parHabilita
        sbbButtonBar.Buttons("Seleciona").Enabled = parHabilita
        sbbButtonBar.Buttons("Limpa").Enabled = parHabilita

        mskcdOrgao.Enabled = parHabilita

        txtNMArquivo.Enabled = parHabilita
        cboTipoCalculo.Enabled = parHabilita
        Label7(11).Enabled = parHabilita

        Frame3D1(1).Enabled = parHabilita
        ' Passing False also clears glfPodeFechar, which blocks closing the form until the
        ' controls are enabled again.
        glfPodeFechar = parHabilita


    End Sub

    ''' <summary>
    ''' Builds a sample RMIP XML whose element texts are placeholder descriptions and saves it to a
    ''' fixed file on drive C. CriaElemento returns the new element. Passing atributo1.ParentNode
    ''' adds a sibling of the last element, while passing a saved container adds a child. atributo2
    ''' to atributo7 hold the containers because atributo1 keeps moving.
    ''' </summary>
    Private Sub geramodelo()

        Dim objxml As clsXML
        Dim atributo1 As System.Xml.XmlElement
        Dim atributo2 As System.Xml.XmlElement
        Dim atributo3 As System.Xml.XmlElement
        Dim atributo4 As System.Xml.XmlElement
        Dim atributo5 As System.Xml.XmlElement
        Dim atributo6 As System.Xml.XmlElement
        Dim atributo7 As System.Xml.XmlElement
        Dim i As Short


        objxml = New clsXML
        objxml.CriaDocumento()
        objxml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8""")

        ' The root element gets the schema namespace and location attributes before the orgao
        ' child is created.
        atributo1 = objxml.CriaElemento("rmip", Nothing, Nothing)
        objxml.CriaAtributo(atributo1, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        objxml.CriaAtributo(atributo1, "xmlns:msdata", "urn:schemas-microsoft-com:xml-msdata")
        objxml.CriaAtributo(atributo1, "xsi:noNamespaceSchemaLocation", "http://fm.pr.gov.br/rmip/rmipx_individ.xsd")

        atributo1 = objxml.CriaElemento("orgao", "", atributo1)

        atributo1 = objxml.CriaElemento("sig", "NOME EMPRESA ABREVIADO ", atributo1)

        atributo1 = objxml.CriaElemento("ref", "DATA DE REFENCIA ", atributo1.ParentNode)
        atributo1 = objxml.CriaElemento("ein", "ENCARGO INSS ", atributo1.ParentNode)
        atributo1 = objxml.CriaElemento("efg", "ENCARGO FGTS ", atributo1.ParentNode)

        atributo1 = objxml.CriaElemento("qes", "    ", atributo1.ParentNode)
        atributo1 = objxml.CriaElemento("ves", "         ", atributo1.ParentNode)

        atributo1 = objxml.CriaElemento("qem", "    ", atributo1.ParentNode)
        atributo1 = objxml.CriaElemento("vem", "         ", atributo1.ParentNode)

        atributo1 = objxml.CriaElemento("qpa", "    ", atributo1.ParentNode)
        atributo1 = objxml.CriaElemento("vpa", "         ", atributo1.ParentNode)

        ' funcs is created as a sibling of the summary fields, directly under orgao, and is kept
        ' in atributo2 for the loop.
        atributo1 = objxml.CriaElemento("funcs", Nothing, atributo1.ParentNode)

        atributo2 = atributo1

        i = 0

        ' i runs from 0 to 3, so four func entries are written.
        While i <= 3
            atributo1 = objxml.CriaElemento("func", Nothing, atributo2)

            atributo3 = atributo1


            atributo1 = objxml.CriaElemento("nom", "NOME DO FUNCIONARIO", atributo1)

            atributo1 = objxml.CriaElemento("cpf", "CPF DO FUNCIONARIO", atributo1.ParentNode)

            atributo1 = objxml.CriaElemento("gen", "SEXO DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("dtn", "DATA DE NASCIMENTO DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("civ", "ESTADO CIVIL DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("etn", "RACA COR DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("esc", "ESCOLARIDADE DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("sit", "SITUAÇÃO ESCOLARIDADE DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("dir", "DEPENDENTES IR DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("dsf", "DEPENDENTES SF DO FUNCIONARIO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("nes", "NECESSIDADE ESPECIAL DO FUNCIONARIO", atributo1.ParentNode)

            ' cargs hangs from the func element saved in atributo3, not from the last personal
            ' field.
            atributo1 = objxml.CriaElemento("cargs", Nothing, atributo3)

            atributo4 = atributo1

            atributo1 = objxml.CriaElemento("carg", Nothing, atributo4)

            atributo5 = atributo1

            atributo1 = objxml.CriaElemento("mat", "MATRICULA FUNCIONARIO", atributo1)
            atributo1 = objxml.CriaElemento("sfn", "SITUAÇÃO FUNCIONAL DO CARGO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("dta", "NOMEAÇÃO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("dde", "DESLIGAMENTO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("rju", "REGIME JURIDICO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("ncg", "DENOMINACAO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("chc", "CARGA HORARIA", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("ecg", "ESCOLARIDADE DO CARGO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("fgn", "DENOMINACAO CARGO DE CONFIANCA", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("fgs", "SIMBOLO CARGO DE CONFIANCA", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("lot", "DENOMINACAO LOCAL DE TRABALAHO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("loc", "MUNICIPIO LOCAL DE TRABALHO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("cqd", "QUADRO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("ccr", "CARREIRA", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("ccg", "CARGO CODIGO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("fcg", "FUNCAO DO CARGO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("ccl", "CLASSE", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("scl", "SERIE DA CLASSE", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("crf", "REFERENCIA", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("lol", "LOCAL DE LOTACAO", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("tid", "INDICATIVO TIDE", atributo1.ParentNode)
            atributo1 = objxml.CriaElemento("tfd", "TIPO DE FUNDO", atributo1.ParentNode)

            atributo1 = objxml.CriaElemento("args", Nothing, atributo5)

            atributo6 = atributo1

            ' Each carg gets four arg entries, each holding seven financial-event fields.
            For j As Integer = 1 To 4

                atributo1 = objxml.CriaElemento("arg", Nothing, atributo6)

                atributo7 = atributo1

                atributo1 = objxml.CriaElemento("tipo", "TIPO DO EVENTO FINANCEIRO", atributo7)
                atributo1 = objxml.CriaElemento("cod", "CÓDIGO DA VANTAGEM", atributo1.ParentNode)
                atributo1 = objxml.CriaElemento("des", "DESCRIÇÃO DA VANTAGEM", atributo1.ParentNode)
                atributo1 = objxml.CriaElemento("val", "VALOR DA VANTAGEM OU DESCONTO", atributo1.ParentNode)
                atributo1 = objxml.CriaElemento("inc", "INCIDENCIA", atributo1.ParentNode)
                atributo1 = objxml.CriaElemento("car", "CARECTERISTICA", atributo1.ParentNode)
                atributo1 = objxml.CriaElemento("agr", "AGREGAÇÃO", atributo1.ParentNode)

            Next j

            i = i + 1

        End While


        ' Each run rewrites the same fixed path, and the document is destroyed after saving.
        objxml.SalvaDocumento("c:\modelo.XML")
        objxml.DestroiDocumento()

        objxml = Nothing

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_001})
        Label7 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_011, Label7_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components are released only when disposing is true, and the Finally block still
        ' calls the base Dispose if that release throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
