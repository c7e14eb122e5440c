' Adds to clrFormPrincipal a save handler for the button bar and three routines that share
' globals. glbSQL holds each statement or output line, supCreateRecordset runs it against the
' company database, and results go to snpWork or, when no target is passed, to glbSnapShot. The
' save handler wraps GeraVerbasFormadorasFicha with a busy cursor and a desktop-only cancel panel,
' then closes the form. VerificaFormula parses formula 9009 into WorkTabela, DeletaFichaAfastados
' lists and deletes tpCalculo 9 FichaFinanceira rows for employees on leave, and ExportaFicha
' writes such rows for selected employees to Ficha.txt.
Imports SUControls
Imports GPForms
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrFormPrincipal
    Inherits SUControlador

    ''' <summary>
    ''' Shown with pnlExecucao only while the generation runs in a desktop environment, and hidden
    ''' again afterwards.
    ''' </summary>
    Public WithEvents cmdCancela As ISUCommandButton

    Public WithEvents sbbButtonBar As ISUButtonBar

#Region "Controle Evento Botões"

    Public Sub sbbButtonBar_Grava()
        Try
            ' Disabling the button and calling DoEvents repaints the screen before the blocking
            ' generation starts, and it stops a second click from starting another run; the button
            ' is not re-enabled because a successful run closes the form.
            sbbButtonBar.Buttons("Grava").Enabled = False
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'verifica ambiente da aplicacao
            If supAmbienteDesktop() Then

                pnlExecucao.Visible = True 'True Para Windows
                cmdCancela.Visible = True 'True Para Windows
            End If

            ' This shared field is cleared before every run so each generation starts from zero.
            LocCancela = 0

            GeraVerbasFormadorasFicha()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            'verifica ambiente da aplicacao
            If supAmbienteDesktop() Then

                pnlExecucao.Visible = False
                cmdCancela.Visible = False

            End If
            'destroi as terminacoes

            Call InstanciaProgressoDestroi()

            ' Reached only when every earlier step returns without throwing; an exception skips
            ' the cursor reset, the panel hiding and the close, and goes to supTrataErro with the
            ' VB Err object.
            Call supFechaForm(Form)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds WorkTabela from the text of formula 9009, with one row per verba code and the
    ''' operator character that precedes it.
    ''' </summary>
    Public Sub VerificaFormula()
        Dim vszFormula As String
        Dim vszTextoFormula As String
        Dim vshVerba As Short
        Dim vszOperacao As String

        vszFormula = ""
        vszTextoFormula = ""

        ' If creating the work table reports failure, the method returns before the formula is
        ' read.
        glbSQL = "Create Table WorkTabela(Verba integer, inOperacao varchar(1)) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "select dsComposicaoFormula from Formula where cdFormula = 9009 "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' With no formula 9009 row the text stays empty, so the loop exits on its first pass and
        ' WorkTabela stays empty.
        If Not glbSnapShot.EOF Then
            vszFormula = glbSnapShot("dsComposicaoFormula").Value
        End If

        glbSnapShot.Close()

        vszTextoFormula = vszFormula

        Do
            ' The operator is the one character just after the first space; when there is no
            ' space, InStr gives 0 and the first character is taken. The text then resumes two
            ' characters after that space, skipping the space and the operator.
            vszOperacao = Mid(vszTextoFormula, Val(InStr(vszTextoFormula, " ") + 1), 1)
            vszTextoFormula = Mid(vszTextoFormula, Val(InStr(vszTextoFormula, " ") + 2), VB6Methods.Len6(vszTextoFormula))
            If Trim(vszTextoFormula) = "" Then
                Exit Do
            End If

            ' The code is the four characters starting two past the first V, converted implicitly
            ' to Short; non-numeric characters throw, and with no handler here the exception
            ' reaches the caller. Parsing then resumes eight characters past that V.
            vshVerba = Mid(vszTextoFormula, Val(InStr(vszTextoFormula, "V") + 2), 4)
            vszTextoFormula = Mid(vszTextoFormula, Val(InStr(vszTextoFormula, "V") + 8), VB6Methods.Len6(vszTextoFormula))

            ' The insert runs inside the Loop Until test, so parsing continues while each insert
            ' succeeds and stops at the first failed insert.
            glbSQL = "Insert into WorkTabela (Verba,inOperacao) values ("
            glbSQL = glbSQL & vshVerba & ",'"
            glbSQL = glbSQL & vszOperacao & "')"
        Loop Until Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma)
    End Sub

    Private Sub DeletaFichaAfastados()

        'ESSE TRECHO É UTILIZADO PARA DELETAR FICHA DE FUNCIONARIOS AFASTADOS


        Dim vdtDtInicio As String
        Dim vdtDtFim As String

        ' The range runs from glbDtRef to one day before the same day of the next month; for a
        ' reference on day 1 of a 30-day month, that is days 1 through 30.
        vdtDtInicio = VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)
        'Data Final = Dt Referencia + 1 Mes - 1 Dia
        vdtDtFim = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0)

        ' The four OR branches select any leave that overlaps the range: it starts inside it, ends
        ' inside it, is open-ended and started by its end, or spans the whole range.
        glbSQL = "Select HistoricoAfastamento.* From HistoricoAfastamento,Funcionario"
        glbSQL = glbSQL & " WHERE ((DtInicioAfastamento Between #" & vdtDtInicio & "# and #" & vdtDtFim & "#)"
        glbSQL = glbSQL & "   or (DtFimAfastamento Between #" & vdtDtInicio & "# and #" & vdtDtFim & "#)"
        glbSQL = glbSQL & "   or (DtFimAfastamento is null and DtInicioAfastamento <= #" & vdtDtFim & "#)"
        glbSQL = glbSQL & "   or (DtFimAfastamento >= #" & vdtDtInicio & "# and DtInicioAfastamento <= #" & vdtDtFim & "#))"

        glbSQL = glbSQL & " and Funcionario.cdMatricula = HistoricoAfastamento.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqContrato = HistoricoAfastamento.sqContrato"
        'Correção para exibir somente servidor que não esteja demitido
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, snpWork) Then
            Exit Sub

        End If

        ' A confirmation is asked only when rows exist; if the user declines, nothing is printed
        ' or deleted. With zero rows the report still opens and prints no lines.
        If snpWork.RecordCount > 0 Then
            If supFMsgBox("Confirma Exclusão da FichaFinanceira de " & snpWork.RecordCount & " Servidores Afastados?", vbQuestion + vbYesNo, 0) <> vbYes Then
                snpWork.Close()
                Exit Sub
            End If
        End If

        Dim vszLinha As String

        ' The report header is made of the pieces wrapped in <@ @>: the company name, the title,
        ' the reference month and the subtitle.
        If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "") & "@>" & _
          "<@" & "Listagem dos Funcionários @>" & _
          "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
          "<@" & "Servidores com Afastamento@>", Nothing) Then

            vszLinha = Space(132)
            Dim vshCont As Integer
            While Not snpWork.EOF

                vshCont = vshCont + 1

                ' The 132-character buffer is reused for each row; matricula/contrato and the
                ' leave period are written into their columns before the line is printed.
                supMontaLinha(vszLinha, VB6Methods.Format6(snpWork("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpWork("sqContrato").Value, 11, "D", 1)
                supMontaLinha(vszLinha, snpWork("dtInicioAfastamento").Value & "-" & snpWork("dtFimAfastamento").Value, 21, "E", 14)
                supImprimeLinha(vszLinha, "")

                InstanciaProgressoCria("Aguarde Execução...", 0, False, vshCont & " de " & snpWork.RecordCount, "", "", "", False)

                ' Each employee's delete commits on its own. If one fails, only that delete is
                ' rolled back, the method returns, and the deletes already committed stay.
                supBeginTrans()
                glbSQL = "Delete * from FichaFinanceira"
                glbSQL = glbSQL & " Where (CdMatricula=" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & "   and SqContrato=" & snpWork("sqContrato").Value & ")"
                glbSQL = glbSQL & "   and dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and tpCalculo = 9"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                supCommitTrans()

                snpWork.MoveNext()

            End While

            InstanciaProgressoDestroi()
            snpWork.Close()
            supFinalizaRelatorio(Nothing)

        End If

    End Sub

    Private Sub ExportaFicha()

        ' Configures the selection screen: dismissed employees are hidden and excluded, and the
        ' other screens are enabled. funSQLSelecao later turns the user's choices into a WHERE
        ' fragment.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

        frmSeleciona.Show(dadosSelecaoFuncionario)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' File number 1 opens for Output, so an existing Ficha.txt in the company directory is
        ' overwritten.
        VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\Ficha.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        glbSQL = "Select * from Funcionario"
        ' The condition cdMatricula > 0 gives the selection clause a WHERE to append its
        ' conditions to.
        glbSQL = glbSQL & " where cdMatricula > 0"

        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        Dim vshCont As Integer
        While Not snpWork.EOF
            glbSQL = "Select * from FichaFinanceira"
            glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
            glbSQL = glbSQL & "   and sqContrato =" & snpWork("sqContrato").Value
            glbSQL = glbSQL & "   and dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and tpCalculo = 9"
            ' Fetches this employee's tpCalculo 9 rows for the reference month into glbSnapShot;
            ' if the query reports failure, the export stops at this point.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
                Exit Sub
            End If

            vshCont = vshCont + 1
            InstanciaProgressoCria("Aguarde...", 0, False, _
               "Gerando " & vshCont & " de " & snpWork.RecordCount, "", "", "", False)
            While Not glbSnapShot.EOF
                ' glbSQL is reused as the output line: each FichaFinanceira row becomes one
                ' comma-separated list in column order. Dates appear as #mm/dd/yyyy#, flags and
                ' vlComplemento in single quotes, and the other values bare.
                glbSQL = ""
                glbSQL = glbSQL & glbSnapShot("cdMatricula").Value
                glbSQL = glbSQL & ", " & glbSnapShot("sqContrato").Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbSnapShot("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & glbSnapShot("tpCalculo").Value
                glbSQL = glbSQL & ", " & glbSnapShot("sqHabilitacao").Value
                glbSQL = glbSQL & ", " & glbSnapShot("cdVerba").Value
                glbSQL = glbSQL & ", '" & glbSnapShot("inRetificacao").Value & "'"
                glbSQL = glbSQL & ", '" & glbSnapShot("inHabilitadoMovto").Value & "'"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbSnapShot("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", '" & glbSnapShot("vlComplemento").Value & "'"
                ' Numeric values pass through supConverteNumeroFormatoAmericano, so the decimal
                ' separator does not depend on the machine's regional settings.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlBaseCalculo").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("VlIntegral").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("VlMensal").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("vlAuxiliar").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtIntegral").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("QtMensal").Value)
                glbSQL = glbSQL & ", '" & glbSnapShot("InGerado").Value & "'"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("qtHorasIntegral").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glbSnapShot("qtHorasMensal").Value)

                VB6FileMethods.FilePrintLine6(1, glbSQL)

                glbSnapShot.MoveNext()

            End While

            glbSnapShot.Close()

            snpWork.MoveNext()

        End While

        snpWork.Close()

        Call InstanciaProgressoDestroi()

    End Sub


#End Region


End Class
