' Builds the work table for an emission run after the form is reset and employees are picked.
' cmdSeleciona_Click fills the shared dadosSelecaoFuncionario, shows frmSeleciona, and then copies
' its end date into locDtCompetencia and the competence mask. CriaTabelaProcesso reads
' locDtCompetencia, locTpCalculo, mskcdFundo and the organogram code to build one INSERT…SELECT
' into a newly named table. Every query passes through supCreateRecordset and the shared glbSQL
' and glbSnapShot, so each recordset must be read and closed before the next call replaces it. The
' SQL also joins locTabelaWorkTemp, so that table must exist and be filled before
' CriaTabelaProcesso runs.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrEmissaoGRPM
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Limpa sets this option to True as the default after every reset.
    ''' </summary>
    Public WithEvents optSeparado As SUControls.ISUOptionButton
    ''' <summary>
    ''' Both methods here disable this mask or write it from dadosSelecaoFuncionario.dtAte, so the
    ''' value shown is the month and year of the selection's end date.
    ''' </summary>
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents lblCriterio As SUControls.ISULabel

    ''' <summary>
    ''' Restores the screen to its starting state and hides the base class's Limpa through
    ''' Overloads.
    ''' </summary>
    Public Overloads Sub sbbButtonBar_Limpa()

        Try
            Call LimpaFormNovo(Form)

            lblCriterio.Caption = locCriterioPagamento
            mskdtCompetencia.Enabled = False
            ' "mm/yyyy" keeps only month and year, so a dtAte on any day of March shows as "03/"
            ' followed by the four-digit year.
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            chkUnica.Enabled = True
            chkUnica.Value = 0
            chkEmiteEmpregador.Enabled = True
            chkEmiteEmpregador.Value = 0
            chkEmiteEmpregado.Enabled = True
            chkEmiteEmpregado.Value = 0

            ' The calculation-type list is reloaded after LimpaFormNovo so the combo is filled
            ' again for the next run.
            Call carregaTpCalculo()
            optSeparado.Value = True
            Call funVerificaPrevSuplementar(0)

            ' The call to supVoltaCampo with cboTipoCalculo comes last, after every field has been
            ' reset.
            Call supVoltaCampo(cboTipoCalculo)

        Catch ex As Exception
            ' The exception is passed to supTrataErro through the VB Err object and is not
            ' rethrown, so a failure partway through leaves the remaining fields not reset.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the flags that frmSeleciona receives, shows the dialog, and then takes the chosen end
    ''' date as the competence.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"

            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            ' A value of -1 is written to inFuncao here and to situations 1 to 4 below, before the
            ' dialog opens.
            dadosSelecaoFuncionario.inFuncao = -1
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0

            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' dtAte is read right after Show returns. The full day/month/year string is kept in
            ' locDtCompetencia, and CriaTabelaProcesso later reformats it as mm/dd/yyyy inside its
            ' SQL.
            locDtCompetencia = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the work table LocTabelaWork2 and fills it with one row per matricula, contract and
    ''' pension fund. Rows come from three sources joined by UNION: current fund assignments in
    ''' locTabelaWorkTemp, HistoricoFundoPrevidencia, and MOVIMENTOFUNCAO.
    ''' </summary>
    Private Sub CriaTabelaProcesso()

        ' Timer6 is formatted as six digits, so 3723.2 becomes "003723" and the table is named
        ' "Work2003723".
        LocTabelaWork2 = "Work2" + VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        ' This line runs after the name is set, so every failing statement below is skipped
        ' silently and the method carries on, including the final INSERT.
        On Error Resume Next

        'Checar todos os índices já criados na tabela e apagar
        glbSQL = "SELECT *" & _
        " from sysobjects" & _
        " WHERE parent_obj in" & _
        " (Select sysindexes.id" & _
        " from sysindexes, sysobjects" & _
        " where sysobjects.id = sysindexes.id" & _
        " and sysobjects.name = '" & LocTabelaWork2 & "')"
        ' The first query finds sysobjects rows whose parent carries an index of the work table.
        ' When it returns none, the else-less branch queries sysindexes directly and drops each
        ' index name it finds as a constraint.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                glbSQL = "Select sysindexes.*" & _
                " from sysindexes, sysobjects" & _
                " where sysobjects.id = sysindexes.id" & _
                " and sysobjects.name = '" & LocTabelaWork2 & "'"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then
                    Do While Not glbSnapShot.EOF
                        glbSQL = "ALTER TABLE " & LocTabelaWork2 & " "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma)
                        glbSnapShot.MoveNext()
                    Loop
                End If
            Else
                ' Each object found is dropped with ALTER TABLE … DROP CONSTRAINT before the table
                ' itself is dropped.
                Do While Not glbSnapShot.EOF
                    glbSQL = "ALTER TABLE " & LocTabelaWork2 & " "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                    supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma)
                    glbSnapShot.MoveNext()
                Loop
            End If
            glbSnapShot.Close()
        End If

        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = '" & LocTabelaWork2 & "'"
        ' If the count query fails, the method exits before anything is created or filled.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then Exit Sub

        ' A count above zero means a table with this name already exists, so it is dropped and
        ' created again empty.
        If glbSnapShot("Numero").Value > 0 Then
            glbSQL = "Drop Table " & LocTabelaWork2 & ""
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma)
        End If

        glbSnapShot.Close()

        'criação da tabela de trabalho
        glbSQL = "CREATE TABLE " & LocTabelaWork2 & " ("
        glbSQL = glbSQL & "cdMatricula FLOAT NOT NULL,"
        glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dtCalcRescisao DateTime,"
        glbSQL = glbSQL & "cdFundoPrevidencia SMALLINT,"
        glbSQL = glbSQL & "cdLotacao VARCHAR(50))"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma)

        'criação da PRIMARY KEY da tabela de trabalho
        glbSQL = "ALTER TABLE " & LocTabelaWork2 & " WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_" & LocTabelaWork2 & " PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdMatricula,sqContrato,cdFundoPrevidencia)"
        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma)

        'populando tabela de trabalho
        glbSQL = "INSERT INTO " & LocTabelaWork2
        glbSQL = glbSQL & " Select distinct CdMatricula , SqContrato , dtCalcRescisao ,"
        glbSQL = glbSQL & " cdFundoPrevidencia , cdLotacao  from ( "
        glbSQL = glbSQL & " SELECT DISTINCT "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.dtCalcRescisao, " & locTabelaWorkTemp & ".cdFundoPrevidencia, Lotacao.cdLotacao "
        glbSQL = glbSQL & " FROM Funcionario, FichaFinanceira, lotacao, GrpmVerbas , TipoFundoPrevidencia,  " & locTabelaWorkTemp
        ' When cdOrganograma is above 100, TMPSELECAOMATRICULAQUEBRA is joined and Lotacao is
        ' matched through cdLotacaoQuebra. Otherwise Lotacao is matched through
        ' Funcionario.CdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If
        glbSQL = glbSQL & " WHERE "
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " lotacao.CdLotacao = " & locTabelaWorkTemp & ".cdLotacaoQuebra"
        Else
            glbSQL = glbSQL & " (Lotacao.CdLocal = Funcionario.CdLocal)"
        End If
        glbSQL = glbSQL & " AND (Funcionario.CdMatricula = FichaFinanceira.CdMatricula)  "
        glbSQL = glbSQL & " AND (Funcionario.sqcontrato = FichaFinanceira.Sqcontrato) "
        ' The parenthesis opened here closes with the "#))" at the competence date. It groups the
        ' verba, tpCalculo, organogram and date conditions together.
        glbSQL = glbSQL & " AND ((FichaFinanceira.CdVerba = GrpmVerbas.CdVerba) "
        ' A locTpCalculo of 9 also accepts FichaFinanceira rows with tpCalculo 1. Any other value,
        ' such as 5, matches that exact number.
        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 9) or (FichaFinanceira.tpCalculo = 1)) "
        ElseIf locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10) "
        Else
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
        End If
        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        ' The date is written between # delimiters in mm/dd/yyyy order.
        glbSQL = glbSQL & " AND (FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " AND (Funcionario.CdMatricula = " & locTabelaWorkTemp & ".CdMatricula)  AND " & _
        "(Funcionario.sqcontrato = " & locTabelaWorkTemp & ".Sqcontrato) "
        glbSQL = glbSQL & " AND (TipoFundoPrevidencia.cdFundoPrevidencia = " & locTabelaWorkTemp & ".cdFundoPrevidencia) "

        ' Val on an empty or non-numeric mask returns 0, which adds no fund filter. Text such as
        ' "12" limits the rows to fund 12.
        If Val(mskcdFundo.Text) > 0 Then
            glbSQL = glbSQL & " AND (" & locTabelaWorkTemp & ".cdFundoPrevidencia = " & Val(mskcdFundo.Text) & ")"
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            ' In the quebra case, the temporary selection rows are limited to the current
            ' cdUsuario and nrUsuario.
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        ' funSQLSelecao appends the selection conditions from dadosSelecaoFuncionario.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        If locTabelaWork <> "Funcionario" Then
            ' The substitution runs on the whole accumulated glbSQL. The later calls for the
            ' second and third branches therefore pass over the earlier text again.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' Fundo Previdencia Historico
        glbSQL = glbSQL & " UNION "
        glbSQL = glbSQL & " SELECT DISTINCT Funcionario.CdMatricula , Funcionario.SqContrato , Funcionario.dtCalcRescisao , "
        glbSQL = glbSQL & " HistoricoFundoPrevidencia.cdFundoPrevidencia , Lotacao.cdLotacao "
        glbSQL = glbSQL & " From Funcionario "
        glbSQL = glbSQL & " inner join FichaFinanceira on ( Funcionario.CdMatricula = FichaFinanceira.CdMatricula ) AND "
        glbSQL = glbSQL & " ( Funcionario.sqcontrato = FichaFinanceira.Sqcontrato ) "
        glbSQL = glbSQL & " inner join Lotacao on ( Lotacao.CdLocal = Funcionario.CdLocal ) "
        glbSQL = glbSQL & " inner join  GrpmVerbas on (GrpmVerbas.CdVerba  <> FichaFinanceira.CdVerba ) "
        glbSQL = glbSQL & " Inner join  HistoricoFundoPrevidencia on (( Funcionario.CdMatricula = HistoricoFundoPrevidencia.CdMatricula ) "
        glbSQL = glbSQL & " AND ( Funcionario.sqcontrato = HistoricoFundoPrevidencia.Sqcontrato ) AND "
        glbSQL = glbSQL & " ( grpmVerbas.cdFundo = HistoricoFundoPrevidencia.cdFundoPrevidencia ) ) "
        glbSQL = glbSQL & " inner join TipoFundoPrevidencia on ( TipoFundoPrevidencia.cdFundoPrevidencia = HistoricoFundoPrevidencia.cdFundoPrevidencia ) "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " INNER JOIN TMPSELECAOMATRICULAQUEBRA ON ( TMPSELECAOMATRICULAQUEBRA.cdMatriculaTMP = Funcionario.cdMatricula AND TMPSELECAOMATRICULAQUEBRA.sqContratoTMP = Funcionario.sqContrato )"
        End If

        glbSQL = glbSQL & " WHERE  "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' cdLotacaoQuebra is unqualified here and is resolved from the joined
            ' TMPSELECAOMATRICULAQUEBRA.
            glbSQL = glbSQL & " lotacao.CdLotacao = cdLotacaoQuebra"
        Else
            glbSQL = glbSQL & " (Lotacao.CdLocal = Funcionario.CdLocal)"
        End If

        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 9) or (FichaFinanceira.tpCalculo = 1)) "
        ElseIf locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10) "
        Else
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
        End If
        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        ' This date condition closes with a single parenthesis because this branch opens no outer
        ' group.
        glbSQL = glbSQL & " AND (FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"

        glbSQL = glbSQL & " AND (Funcionario.InContribuiFundoPrev <> 0) "
        glbSQL = glbSQL + " and FICHAFINANCEIRA.cdVerba = 1166 "

        If Val(mskcdFundo.Text) > 0 Then
            glbSQL = glbSQL & " AND (HistoricoFundoPrevidencia.cdFundoPrevidencia = " & Val(mskcdFundo.Text) & ")"
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        'Acerta SQL se a tabela de seleção não for a seleção por nome
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' Fundo Previdencia Movimentacao
        glbSQL = glbSQL & " UNION "
        glbSQL = glbSQL & " SELECT DISTINCT Funcionario.CdMatricula , Funcionario.SqContrato , Funcionario.dtCalcRescisao , "
        glbSQL = glbSQL & " MOVIMENTOFUNCAO.cdFundoPrevidencia , Lotacao.cdLotacao "
        glbSQL = glbSQL & " From Funcionario "
        glbSQL = glbSQL & " inner join FichaFinanceira on ( Funcionario.CdMatricula = FichaFinanceira.CdMatricula ) AND "
        glbSQL = glbSQL & " ( Funcionario.sqcontrato = FichaFinanceira.Sqcontrato ) "
        glbSQL = glbSQL & " inner join Lotacao on ( Lotacao.CdLocal = Funcionario.CdLocal ) "
        glbSQL = glbSQL & " inner join  GrpmVerbas on (GrpmVerbas.CdVerba  <> FichaFinanceira.CdVerba ) "
        glbSQL = glbSQL & " Inner join  MOVIMENTOFUNCAO on (( Funcionario.CdMatricula = MOVIMENTOFUNCAO.CdMatricula ) "
        glbSQL = glbSQL & " AND ( Funcionario.sqcontrato = MOVIMENTOFUNCAO.Sqcontrato ) AND "
        glbSQL = glbSQL & " ( grpmVerbas.cdFundo = MOVIMENTOFUNCAO.cdFundoPrevidencia ) ) "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " INNER JOIN TMPSELECAOMATRICULAQUEBRA ON ( TMPSELECAOMATRICULAQUEBRA.cdMatriculaTMP = Funcionario.cdMatricula AND TMPSELECAOMATRICULAQUEBRA.sqContratoTMP = Funcionario.sqContrato )"
        End If

        glbSQL = glbSQL & " WHERE  "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " lotacao.CdLotacao = cdLotacaoQuebra"
        Else
            glbSQL = glbSQL & " (Lotacao.CdLocal = Funcionario.CdLocal)"
        End If

        If locTpCalculo = 9 Then
            glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 9) or (FichaFinanceira.tpCalculo = 1)) "
        ElseIf locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10) "
        Else
            glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
        End If
        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        glbSQL = glbSQL & " AND (FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"

        glbSQL = glbSQL & " AND (Funcionario.InContribuiFundoPrev <> 0) "

        If Val(mskcdFundo.Text) > 0 Then
            glbSQL = glbSQL & " AND (MOVIMENTOFUNCAO.cdFundoPrevidencia = " & Val(mskcdFundo.Text) & ")"
        End If

        ' BETWEEN includes both ends, so a competence on dtinicio or on dtFimFundoPrev still
        ' counts.
        glbSQL = glbSQL & " AND ( FICHAFINANCEIRA.DTCOMPETENCIA  BETWEEN MOVIMENTOFUNCAO.dtinicio AND MOVIMENTOFUNCAO.dtFimFundoPrev )"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        'Acerta SQL se a tabela de seleção não for a seleção por nome
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        ' The derived table is closed here and grouped and ordered on all five output columns.
        glbSQL = glbSQL & " ) teste "
        glbSQL = glbSQL & " Group by CdMatricula , SqContrato , dtCalcRescisao ,"
        glbSQL = glbSQL & " cdFundoPrevidencia , cdLotacao"
        glbSQL = glbSQL & " order by CdMatricula , SqContrato , dtCalcRescisao ,"
        glbSQL = glbSQL & " cdFundoPrevidencia , cdLotacao"
        ' The INSERT runs with adExecuteNoRecords. Its result is not checked, and under Resume
        ' Next a failure leaves the new table empty.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adExecuteNoRecords, glbPlataforma)

    End Sub

End Class
