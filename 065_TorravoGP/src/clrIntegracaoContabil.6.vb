' Holds the screen logic for sending Verba data into accounting integration and for reporting
' Verba codes whose integration setup needs attention. Form_Load fills the combos and sets
' locPrimeiraVez, so Form_Paint runs its setup once: it loads the default integration type and
' organogram into dadosSelecaoFuncionario and reads the provision start date into
' LocdtInicioProvisao. cmdSeleciona_Click and sbbButtonBar_Limpa keep the date fields and
' dadosSelecaoFuncionario in step. CriticaVerbasIntegracao runs three queries into LocTabCriticas
' and prints them. DestroiTabelaTemp and EliminaControleProcesso remove work tables and control
' rows for the chosen period. Every query is built in the shared glbSQL before supCreateRecordset
' runs it.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador
    'Variavel para dimencionar o exercicio laboral para usar no nome do relatorio
    'Variavel utilizada para gravar o número do organograma a ser utilizado
    'para classificar os pagamentos do relatório analitico de verbas
    'Tipo de calculo que será utilizado em todos os testes da rotina
    'Matrix que derá armazanar as verbas que estão sem classificação
    'ou com alguma critica que não impede a realização dos 
    'calculos e depois serão impressas no relatório
    'Ex 1 = Sem Verba Contabil e não exite nas incidencia do Cálculo
    'Ex 2 = Sem verba Contábil e exite nas incidência da verba de integração
    'Ex 3 = Sem verba contábil e existe em mais de uma verba de integração
    Public WithEvents optDtCompetencia As SUControls.ISUOptionButton
    Public WithEvents optProvisaoMes As SUControls.ISUOptionButton
    Public WithEvents optProvisaoIntegral As SUControls.ISUOptionButton
    ''' <summary>
    ''' Form_Paint shows this frame only when LocdtInicioProvisao falls in the same year and month
    ''' as dadosSelecaoFuncionario.dtDe; cmdSeleciona_Click can later show the two options inside
    ''' it.
    ''' </summary>
    Public WithEvents frmProvisao As SUControls.ISUFrame

    ''' <summary>
    ''' Puts the screen back to its defaults: a one-month period from glbDtRef, integration type 2,
    ''' and the normal, competence-date and monthly-provision options.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo ErrorHandler

        mskdtDe.Text = glbDtRef
        ' The end date is one month after glbDtRef, less one day. For the first of a month this
        ' gives that month's last day, e.g. the 1st plus a month is the next 1st, and minus a day
        ' is the 31st. For a mid-month glbDtRef such as the 15th, it gives the 14th of the next
        ' month.
        mskdtAte.Text = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))
        ' Copies the period into dadosSelecaoFuncionario, so the selection screen opens with the
        ' same dates as the fields.
        dadosSelecaoFuncionario.dtDe = mskdtDe.Text
        dadosSelecaoFuncionario.dtAte = mskdtAte.Text
        txtNmArquivo.Clear()
        mskCdFormatacao.Clear()
        mskcdtipointegracao.Text = "2"
        ' Looks up the description for code "2" in table TipoIntegracao, matching cdTipoIntegracao
        ' and returning dsTipoIntegracao.
        mskcdtipointegracao.Description = _
                    BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")
        mskcdtipointegracao.Enabled = True
        cboTipoIntegracao.Enabled = True

        optNormal.Value = True
        optDtCompetencia.Value = True
        ' Index 1 is the entry Form_Load picks whenever idIntegracao is not 2.
        cboTipoIntegracao.ListIndex = 1

        optProvisaoMes.Value = True
        ' Chooses the calculation type by fixed position 7, whereas Form_Load finds "Folha Mensal"
        ' by its text.
        cboTipoCalculo.ListIndex = 7
        Call supVoltaCampo(mskcdtipointegracao)
        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Sets the flags that control what the shared employee selection screen shows, opens that
    ''' screen, and copies the chosen period back into the date fields.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo ErrorHandler


        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"


        Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        ' These lines run after Show returns, so the period the user confirmed replaces the
        ' on-screen dates.
        mskdtDe.Text = dadosSelecaoFuncionario.dtDe
        mskdtAte.Text = dadosSelecaoFuncionario.dtAte

        ' The dates are compared as "yyyy/mm" and "yyyy/mm/dd" text. Zero-padded text in that
        ' order sorts the same way as the dates, so "=" and "<=" act as calendar tests. The
        ' options appear only if the provision starts in dtDe's month and no later than dtAte.
        ' Nothing here hides them again.
        If chkProvisao.Value = 1 Then
            'verificar se já existe uma provisao e provisao parcial caso ja esteja tem que fazer com a data informada na parcial quando for UF = T que é 13 ° caso contrario usar so a ultima provisao parcial 
            If VB6Methods.Format6(LocdtInicioProvisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(mskdtDe.FormattedText, "yyyy/mm", 0, 0) And _
               VB6Methods.Format6(LocdtInicioProvisao, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(mskdtAte.FormattedText, "yyyy/mm/dd", 0, 0) Then
                optProvisaoMes.Visible = True
                optProvisaoIntegral.Visible = True
            End If


        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Collects Verba codes into LocTabCriticas in three groups, types "1", "2" and "3", and prints
    ''' them if any were found. Each entry is the group digit followed by the code. Only the first
    ''' entry of a group carries its digit, and the rest start with a space, so the report prints
    ''' each group heading once.
    ''' </summary>
    Private Sub CriticaVerbasIntegracao()
        On Error GoTo ErrorHandler
        Dim snpProcon As VBLibrary.DAORecordset = Nothing
        'Variavel para utilizar como contator
        Dim Contador As Short


        'Matrix que iden alguma critica que não impede a realização dos 
        'calculos e depois serão impressas no relatório
        'Ex 1 = Sem classificação
        'Ex 2 = Sem verba Contábil e exite na incidência da verba de integração
        'Ex 3 = Sem verba contábil e existe em mais de uma verba de integração
        'Tipo de Critica
        Dim TpCritica As New VBLibrary.VB6FixedString(1)
        'Variavel para facilitar informar se quer imprimir Sem ou Com resumo 
        Dim TpResumo As New VBLibrary.VB6FixedString(2)


        'Utiliza os dois paineis para exibir os percentuais oculta - se
        If supAmbienteDesktop() Then
            ' The panels and the DoEvents call let the progress panels draw before the queries
            ' block the screen.
            pnlCriticas.Visible = True

            'Visível o painel para exibição no ponto
            pnlPercentual.Visible = True
        End If
        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        'Inicio a Rotina de calculo

        glbSQL = "SELECT cdverba FROM Verba"

        ' Group 1: Verba rows not of reference type 'F' that are not listed for process type 5 and
        ' have no incidence tied to a process-5 Verba.
        glbSQL = glbSQL & " WHERE tpreferencia <> 'F'"
        glbSQL = glbSQL & " AND   (cdVerba NOT IN (SELECT cdverba"
        glbSQL = glbSQL & "       FROM VerbaTipoProcesso"
        glbSQL = glbSQL & "       WHERE cdtipoProcesso = 5)"

        glbSQL = glbSQL & "   AND NOT EXISTS (SELECT VerbaIncidencia.cdVerba"
        glbSQL = glbSQL & "       FROM VerbaIncidencia,IncidenciaCalculo, Verba as v1, VerbaTipoProcesso"
        glbSQL = glbSQL & "       WHERE VerbaIncidencia.cdIncidencia = IncidenciaCalculo.cdIncidencia"
        glbSQL = glbSQL & "       AND   IncidenciaCalculo.cdVerba = V1.cdVerba"
        glbSQL = glbSQL & "       AND   V1.cdVerba = VerbaTipoProcesso.cdVerba"
        glbSQL = glbSQL & "       AND   verba.cdVerba = verbaIncidencia.cdVerba "
        glbSQL = glbSQL & "       AND   cdtipoProcesso = 5 and tpreferencia <> 'F'))"
        glbSQL = glbSQL & "       AND   tpreferencia <> 'F'))"

        glbSQL = glbSQL & " ORDER BY cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                      TipoRecordset.ABERTURA_ROWSET, glbPlataforma, snpProcon) Then
            Exit Sub
        End If
        TpCritica.Value = "1"

        ' Each row grows the array by one slot above its current upper bound. Index 0 is never
        ' filled here, and the print loop starts at 1.
        Do While Not snpProcon.EOF
            ReDim Preserve LocTabCriticas(VB6ArrayMethods.UBound6(LocTabCriticas, 1) + 1)
            LocTabCriticas(VB6ArrayMethods.UBound6(LocTabCriticas, 1)) = CStr(TpCritica.Value & snpProcon("cdVerba").Value)
            ' Only the group's first row keeps the digit; from here on the prefix is a blank,
            ' which the print loop treats as "same group".
            TpCritica.Value = " "
            snpProcon.MoveNext()
        Loop
        snpProcon.Close()
        'MONTAR ROTINA SQL PARA VER AS INTEGRAÇÕES QUE NÃO TEM VERBAS CONTABEIS
        glbSQL = "SELECT cdverba FROM verba"


        ' Group 2: Verba codes listed for process type 5 whose count in the incidence join is
        ' above zero.
        glbSQL = glbSQL & " WHERE tpreferencia <> 'F'"
        'Verba de Integração com Cp correspondente ou não
        'Verba não formadora Com ou sem classificação Conatbil 
        glbSQL = glbSQL & " AND (cdVerba in(select cdverba FROM verbaTipoProcesso"
        glbSQL = glbSQL & "     WHERE  cdtipoProcesso = 5)"
        glbSQL = glbSQL & "   AND ((SELECT COUNT(VerbaIncidencia.cdVerba)"
        glbSQL = glbSQL & "       FROM VerbaIncidencia, IncidenciaCalculo, Verba as v1, VerbaTipoProcesso"
        glbSQL = glbSQL & "       WHERE VerbaIncidencia.cdIncidencia = IncidenciaCalculo.cdIncidencia)"
        glbSQL = glbSQL & "       AND   IncidenciaCalculo.cdVerba = V1.cdVerba"
        glbSQL = glbSQL & "       AND   V1.cdVerba = VerbaTipoProcesso.cdVerba"
        glbSQL = glbSQL & "       AND   verba.cdVerba = verbaIncidencia.cdVerba "
        glbSQL = glbSQL & "       AND   cdtipoProcesso = 5 "
        glbSQL = glbSQL & "       AND   tpreferencia <> 'F') > 0 )"

        glbSQL = glbSQL & " ORDER BY cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TipoRecordset.ABERTURA_ROWSET, glbPlataforma, snpProcon) Then
            Exit Sub
        End If
        TpCritica.Value = "2"

        Do While Not snpProcon.EOF
            ReDim Preserve LocTabCriticas(VB6ArrayMethods.UBound6(LocTabCriticas, 1) + 1)
            LocTabCriticas(VB6ArrayMethods.UBound6(LocTabCriticas, 1)) = CStr(TpCritica.Value & snpProcon("cdVerba").Value)
            TpCritica.Value = " "
            snpProcon.MoveNext()
        Loop
        snpProcon.Close()

        'Classificação com mais de uma verba que tem a mesma verba Cp
        glbSQL = " SELECT cdverba FROM verba"
        ' Group 3 is filtered on a count above one in the same join; its heading below describes
        ' codes with more than one incidence that has an integration Verba.
        glbSQL = glbSQL & " WHERE tpreferencia <> 'F'"
        glbSQL = glbSQL & "       AND   verba.cdVerba = verbaIncidencia.cdVerba and cdtipoProcesso = 5 and tpreferencia <> 'F') > 1)"

        glbSQL = glbSQL & " AND   ((SELECT COUNT(VerbaIncidencia.cdVerba)"

        glbSQL = glbSQL & "       FROM VerbaIncidencia, IncidenciaCalculo, Verba as v1, VerbaTipoProcesso"
        glbSQL = glbSQL & "       WHERE VerbaIncidencia.cdIncidencia = IncidenciaCalculo.cdIncidencia"
        glbSQL = glbSQL & "       AND   IncidenciaCalculo.cdVerba = V1.cdVerba)"
        glbSQL = glbSQL & "       AND   V1.cdVerba = VerbaTipoProcesso.cdVerba"
        glbSQL = glbSQL & "       AND   verba.cdVerba = verbaIncidencia.cdVerba"
        glbSQL = glbSQL & "       AND   cdtipoProcesso = 5"
        glbSQL = glbSQL & "       AND   tpreferencia <> 'F') > 1)"

        glbSQL = glbSQL & " ORDER BY cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                  TipoRecordset.ABERTURA_ROWSET, glbPlataforma, snpProcon) Then
            Exit Sub
        End If
        TpCritica.Value = "3"

        Do While Not snpProcon.EOF
            ReDim Preserve LocTabCriticas(VB6ArrayMethods.UBound6(LocTabCriticas, 1) + 1)
            LocTabCriticas(VB6ArrayMethods.UBound6(LocTabCriticas, 1)) = CStr(TpCritica.Value & snpProcon("cdVerba").Value)
            TpCritica.Value = " "
            snpProcon.MoveNext()
        Loop
        snpProcon.Close()

        'imprimir Relatório de Verbas com criticas
        If VB6ArrayMethods.UBound6(LocTabCriticas, 1) > 0 Then
            If supInicializaRelatorio(116, _
                                "<@ " & glbNomeEmpresa & "@>" & _
                                "<@ " & locExercicio & "@>" & _
                                "<@ " & glbNomeEmpresa & "@>" & _
                                "<1/6>" & If(TpResumo.Value = "N", "<SR>", ""), Nothing) Then

                ' locLinha is a 120-character buffer. supMontaLinha fills it and supImprimeLinha
                ' prints it.
                locLinha = VB6Methods.String6(120, " ")
                For Contador = 1 To VB6ArrayMethods.UBound6(LocTabCriticas, 1)
                    ' The first character of an entry is its group digit. A heading is printed
                    ' only where a digit is found, framed by blank lines, and entries starting
                    ' with a space go under the last heading.
                    If Mid$(LocTabCriticas(Contador), 1, 1) = "1" Then
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Verbas não Formadoras e Sem Integração Contábil", 60, "D", 1)
                        supImprimeLinha(locLinha, "")
                    ElseIf Mid$(LocTabCriticas(Contador), 1, 1) = "2" Then
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Verbas não Formadoras de Integração Contábil" & _
                              " que Possuem Incidência com Verba de Integração", 91, "D", 1)
                        supImprimeLinha(locLinha, "")
                    ElseIf Mid$(LocTabCriticas(Contador), 1, 1) = "3" Then
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Verbas não Formadoras de Integração Contábil" & _
                     " que Possuem mais de Uma Incidência que Possui" & _
                              " Verba de Integração Contábil", 120, "D", 1)
                        supImprimeLinha(locLinha, "")
                    End If

                    ' Mid$(…, 2, 4) takes four characters after the prefix. A longer code would be
                    ' cut short both on the line and in the Procuraverba lookup that supplies its
                    ' description.
                    supMontaLinha(locLinha, Mid$(LocTabCriticas(Contador), 2, 4), 4, "E", 1)
                    supMontaLinha(locLinha, Procuraverba(Mid$(LocTabCriticas(Contador), 2, 4), ""), 50, "E", 6)

                    supImprimeLinha(locLinha, "")
                Next

            End If

            ' Runs whether or not supInicializaRelatorio succeeded.
            supFinalizaRelatorio(Nothing)
        End If


        'oculta dois paineis de percentuais
        If supAmbienteDesktop() Then
            pnlCriticas.Visible = False
            pnlPercentual.Visible = False
        End If


        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub
    ''' <summary>
    ''' Drops LocNomeTabelaWork from the work database and then locTabelaWork from the company
    ''' database. If the first drop fails, the sub exits before trying the second.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        glbSQL = "Drop Table " & LocNomeTabelaWork
        ' DAO: Arg. 3
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, _
                              TipoRecordset.ABERTURA_EXECDIRECT, _
                              glbPlataforma) Then
            Exit Sub
        End If


        glbSQL = "Drop Table " & locTabelaWork
        ' DAO: Arg. 3
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.ABERTURA_EXECDIRECT, _
                              glbPlataforma) Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Deletes controleProcesso rows for process type 5 and locTpCalculo whose competence date lies
    ''' between the two date fields, both ends included.
    ''' </summary>
    Private Sub EliminaControleProcesso()

        glbSQL = "DELETE FROM controleProcesso"
        ' The dates are written as #mm/dd/yyyy# literals, so the month comes first whatever the
        ' display format of the fields.
        glbSQL = glbSQL & " WHERE dtCompetencia BETWEEN #" & _
             VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND   tpCalculo =" & locTpCalculo
        glbSQL = glbSQL & " AND   cdTipoProcesso = 5"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.ABERTURA_EXECDIRECT, _
                              glbPlataforma) Then
            Exit Sub
        End If


    End Sub

    Sub Form_Load()
        Dim snpTabela As VBLibrary.DAORecordset = Nothing
        On Error GoTo ErrorHandler

        ajustaPropriedadesPadrao(Me.Form)

        ' Tells Form_Paint to do its one-time setup on the first paint.
        locPrimeiraVez = True
        LocCdOrganogramaContabil = Val(BuscaOrganogramaContabil())
        glbSQL = "SELECT * from ParametrosIntegracaoGPCP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             TipoRecordset.ABERTURA_ROWSET, _
                             glbPlataforma, snpTabela) Then Exit Sub

        ' With no ParametrosIntegracaoGPCP row, the user is warned and Ctrl+F4 is sent to close
        ' the window.
        If snpTabela.EOF Then
            supSMsgBox("Parametros de Integração não informados.", 16)
            modRotinas.SendKeys("^{F4}", False)
        End If
        cboTipoIntegracao.AddItem("Integração via Arquivo", True)
        cboTipoIntegracao.AddItem("Integração via Arquivo com o CP", True)
        cboTipoIntegracao.AddItem("Integração via Rede com o CP", True)

        ' idIntegracao 2 selects the third entry, "via Rede com o CP", and hides the file name and
        ' formatting fields. Any other value selects the second entry.
        If IIf(snpTabela("idIntegracao").Value = 2, True, False) Then
            mskCdFormatacao.Visible = False
            txtNmArquivo.Visible = False
            cboTipoIntegracao.ListIndex = 2
        Else
            cboTipoIntegracao.ListIndex = 1
        End If

        carregaTpCalculo()

        cboTipoCalculo.ListIndex = Procura_listindex(Me.cboTipoCalculo, "Folha Mensal")

        ' Fixed calculation type. cboSqCalculoCarregarTabela uses it here, and
        ' EliminaControleProcesso uses it for its delete filter.
        locTpCalculo = 9


        mskdtAte.Text = glbDtRef
        ' Loads the calculation sequences for that type up to mskdtAte, which was just set to
        ' glbDtRef.
        cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, Me.mskdtAte.FormattedText)

        snpTabela.Close()
        If AuditaCampoChave("MOVIMENTOINTEGRACAOGPCP", "cdContaExercicioAPagar", 0) <> 0 Then
        End If
        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Paint can fire many times; locPrimeiraVez limits the body to the first paint after
    ''' Form_Load.
    ''' </summary>
    Sub Form_Paint()
        On Error GoTo ErrorHandler
        VB6Methods.DoEvents6()

        If locPrimeiraVez = True Then
            locPrimeiraVez = False

            supLimpaForm(Me.Form)
            ' inIntegracaoPadrao = -1 matches the row stored as boolean true, the default
            ' integration type.
            glbSQL = "SELECT *  FROM TipoIntegracao where inIntegracaoPadrao = -1"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.ABERTURA_ROWSET, _
                                    glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' No recordset argument is passed, so the result is read through glbSnapShot. If no
            ' row is found, the fields keep whatever supLimpaForm left.
            If Not glbSnapShot.EOF Then
                ' DAO: Espec. Campos
                mskcdtipointegracao.Text = glbSnapShot("CdTipoIntegracao").Value
                mskcdtipointegracao.Description = glbSnapShot("dsTipoIntegracao").Value
                ' The organogram and totalization level go into dadosSelecaoFuncionario, so the
                ' selection screen uses the same grouping as the integration.
                dadosSelecaoFuncionario.cdOrganograma = glbSnapShot("cdOrganogramaContabil").Value
                dadosSelecaoFuncionario.nrNivelTotalizacao = glbSnapShot("NrNivelIntegracao").Value
            End If
            glbSnapShot.Close()


            ' GeraOrganogramaQuebra is called only for organogram codes above 100.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                GeraOrganogramaQuebra()
            End If


            If chkProvisao.Value = 1 Then
                glbSQL = "Select * from InstalacaoProvisao"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                      TipoRecordset.ABERTURA_ROWSET, glbPlataforma, snpWork) Then
                    Exit Sub
                End If
                If Not snpWork.EOF Then
                    ' If InstalacaoProvisao has no row, LocdtInicioProvisao keeps its earlier
                    ' value, and cmdSeleciona_Click later compares with that same value.
                    LocdtInicioProvisao = snpWork("dtInicioProvisao").Value
                End If
                snpWork.Close()
                ' Compares only year and month, so any start date within dtDe's month shows the
                ' provision frame.
                If VB6Methods.Format6(LocdtInicioProvisao, "yyyy/mm", 0, 0) = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) Then
                    frmProvisao.Visible = True
                Else
                    frmProvisao.Visible = False
                End If
            End If

        End If

        Exit Sub
ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
    End Sub

End Class
