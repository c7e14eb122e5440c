' Builds the database objects for a base-year DIRF or RAIS run and prepares the form that drives
' it. CriaProcedure looks up the stored procedure InsereFichaFinanceiraDIRF in sysobjects, drops
' it if it is there, and recreates it as a one-row insert into FichaFinanceiraDIRF.
' CriaTabelaValores drops and recreates the tables DirfValor and RaisValor, each named with
' locAnoBase, and then adds their primary keys. Both functions share the glbSQL text buffer and
' the glbSnapShot recordset that supCreateRecordset fills. Form_Load resets the form state and
' loads the settings, and Form_KeyDown turns Escape into a cancel request.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports GP.Comum

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador

    'Variáveis de Controle

    '** Variável para verificar se o formulário deve ser fechado depois do Processo, pois existem locais onde é chamado em Diversos e Várias empresas.

    Private Function CriaProcedure() As Short

        ' Counts the rows in sysobjects with category 0 that carry the procedure's name, and reads
        ' the count back through the Numero field of glbSnapShot.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where category=0 and name ='InsereFichaFinanceiraDIRF'"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSLeitura, glbPlataforma) = True Then
            ' The existing procedure is dropped first because CREATE PROCEDURE fails when a
            ' procedure with that name already exists.
            If glbSnapShot("Numero").Value > 0 Then
                glbSQL = "Drop Procedure InsereFichaFinanceiraDIRF"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            ' The procedure takes one parameter for each column and inserts exactly one
            ' FichaFinanceiraDIRF row from them.
            glbSQL = "CREATE PROCEDURE InsereFichaFinanceiraDIRF"
            glbSQL = glbSQL & " @CdMatricula INT,@sqContrato smallint, @dtCompetencia Datetime,"
            glbSQL = glbSQL & " @tpCalculo smallint, @sqHabilitacao smallint, @cdVerba smallint,"
            glbSQL = glbSQL & " @inRetificacao varchar (1), @InHabilitadoMovto varchar (1),"
            glbSQL = glbSQL & " @dtPagamento datetime, @vlComplemento varchar (8), @vlBaseCalculo float,"
            glbSQL = glbSQL & " @vlIntegral Float, @vlMensal float, @vlAuxiliar Float, @qtIntegral money,"
            glbSQL = glbSQL & " @qtMensal money, @inGerado varchar (1), @qtHorasIntegral float, @qtHorasMensal float"
            ' SQL Server restores a SET option made inside a procedure when the procedure returns,
            ' so the serializable level applies only to this insert.
            glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            glbSQL = glbSQL & " INSERT INTO FichaFinanceiraDIRF ("
            glbSQL = glbSQL & " CdMatricula, SqContrato, dtCompetencia, tpCalculo, sqHabilitacao,"
            glbSQL = glbSQL & " CdVerba, inRetificacao, inHabilitadoMovto, dtPagamento,"
            glbSQL = glbSQL & " vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, vlAuxiliar,"
            glbSQL = glbSQL & " qtIntegral, qtMensal, InGerado,  qtHorasIntegral, qtHorasMensal)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & " @CdMatricula, @SqContrato, @dtCompetencia, @tpCalculo, @sqHabilitacao,"
            glbSQL = glbSQL & " @CdVerba, @inRetificacao, @inHabilitadoMovto, @dtPagamento,"
            glbSQL = glbSQL & " @VlComplemento, @vlBaseCalculo, @vlIntegral, @vlMensal, @vlAuxiliar,"
            glbSQL = glbSQL & " @qtIntegral, @qtMensal, @InGerado, @qtHorasIntegral, @qtHorasMensal)"

            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            ' Assigning True to a Short stores -1. If the existence check fails, nothing is
            ' created and the function returns 0.
            CriaProcedure = True
        End If

    End Function

    Private Function CriaTabelaValores() As Boolean

        ' Starts as False, so every path that leaves early reports failure, including a jump to
        ' L1.
        CriaTabelaValores = False

        ' Any runtime error below jumps to L1 and does not propagate.
        On Error GoTo L1


        ' The rebuild runs only when the filter option is "T" and chkTodos is checked. Otherwise
        ' control falls to Exit Function at 212 and the result stays False.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And chkTodos.Value = 1 Then
            If chkDIRF.Value = 1 Then
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And chkTodos.Value = 1 Then
                    glbSQL = "Select count(*) as numero from sysobjects "
                    ' The table name carries the base year, so a locAnoBase of 2015 looks for
                    ' DirfValor2015.
                    glbSQL = glbSQL & " Where Name = 'DirfValor" & locAnoBase & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSLeitura, glbPlataforma) Then Exit Function
                    If glbSnapShot("Numero").Value > 0 Then
                        ' The result of the drop is not checked. If the table survives, the CREATE
                        ' at 114 fails and its key is not added.
                        glbSQL = "Drop Table DirfValor" & locAnoBase
                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma)
                    End If
                    glbSnapShot.Close()
                End If

                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And chkTodos.Value = 1 Then
                    glbSQL = "Select count(*) as numero from sysobjects "
                    glbSQL = glbSQL & " Where Name = 'DirfValor" & locAnoBase & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSLeitura, glbPlataforma) Then Exit Function
                    If glbSnapShot("Numero").Value > 0 Then
                        glbSQL = "Drop Table DirfValor" & locAnoBase
                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma)
                    End If
                    glbSnapShot.Close()
                End If

                ' VlMes1 to VlMes13 hold thirteen monthly values for each key row.
                glbSQL = "CREATE TABLE DirfValor" & locAnoBase & "("
                glbSQL = glbSQL & "cdMatricula float NOT NULL,"
                glbSQL = glbSQL & "sqContrato smallint NOT NULL,"
                glbSQL = glbSQL & "CdPessoa float NOT NULL,"
                glbSQL = glbSQL & "cdTopico smallint NOT NULL,"
                glbSQL = glbSQL & "cdSubTopico smallint NOT NULL,"
                glbSQL = glbSQL & "cdVerba smallint NOT NULL,"
                glbSQL = glbSQL & "VlMes1 Float,"
                glbSQL = glbSQL & "VlMes2 Float,"
                glbSQL = glbSQL & "VlMes3 Float,"
                glbSQL = glbSQL & "VlMes4 Float,"
                glbSQL = glbSQL & "VlMes5 Float,"
                glbSQL = glbSQL & "VlMes6 Float,"
                glbSQL = glbSQL & "VlMes7 Float,"
                glbSQL = glbSQL & "VlMes8 Float,"
                glbSQL = glbSQL & "VlMes9 Float,"
                glbSQL = glbSQL & "VlMes10 Float,"
                glbSQL = glbSQL & "VlMes11 Float,"
                glbSQL = glbSQL & "VlMes12 Float,"
                glbSQL = glbSQL & "VlMes13 Float,"
                ' The layout depends on the year. For 2009 the text ends "VlMes13 Float,InControle
                ' Float)". For 2016 it ends "VlMes13 Float,cdTipoRegistro VARCHAR(8),InControle
                ' Float, cdBeneficiario smallint not null)".
                If locAnoBase < 2010 Then
                    glbSQL = glbSQL & "InControle Float"
                Else
                    glbSQL = glbSQL & "cdTipoRegistro VARCHAR(8),"
                    glbSQL = glbSQL & "InControle Float"
                End If
                If locAnoBase >= 2016 Then
                    glbSQL = glbSQL & ", cdBeneficiario smallint not null"
                End If
                glbSQL = glbSQL & ")"

                ' The key is added only when the CREATE succeeds. A failed CREATE does not return
                ' False here, and execution goes on to the RAIS branch.
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma) = True Then
                    ' The key columns are exactly the NOT NULL columns. From 2016 on,
                    ' cdBeneficiario joins the key, so one matricula, contract, person, topic,
                    ' subtopic and verba combination can hold one row per beneficiary.
                    glbSQL = "ALTER TABLE DirfValor" & locAnoBase & " WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_DirfValor" & locAnoBase & " PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdMatricula,sqContrato,CdPessoa,cdTopico,cdSubTopico,cdverba"
                    If locAnoBase >= 2016 Then glbSQL = glbSQL & ", cdBeneficiario"
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                    ' A failure while adding the key returns False at once and skips the RAIS
                    ' branch.
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma) Then Exit Function
                End If

            End If

            ' RAIS is handled on its own, whether or not DIRF was selected.
            If chkRAIS.Value = 1 Then
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And chkTodos.Value = 1 Then
                    glbSQL = "Select count(*) as numero from sysobjects "
                    glbSQL = glbSQL & " Where Name = 'RaisValor" & locAnoBase & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSLeitura, glbPlataforma) Then Exit Function
                    If glbSnapShot("Numero").Value > 0 Then
                        glbSQL = "Drop Table RaisValor" & locAnoBase
                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma)
                    End If
                    glbSnapShot.Close()

                    ' Also empties RAIS, so a full rebuild starts from an empty RAIS table as well
                    ' as a new RaisValor table.
                    glbSQL = "DELETE from RAIS"
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma)
                End If

                ' Unlike DirfValor, RaisValor has the same layout for every base year. It holds
                ' twelve monthly remunerations, the thirteenth-salary parts, union contribution
                ' values with their start and end months, and twelve VlHoras columns.
                glbSQL = "CREATE TABLE RaisValor" & locAnoBase & "("
                glbSQL = glbSQL & "cdMatricula float NOT NULL,"
                glbSQL = glbSQL & "sqContrato smallint NOT NULL,"
                glbSQL = glbSQL & "CdPessoa float NOT NULL,"
                glbSQL = glbSQL & "VlSalarioContratual Float,"
                glbSQL = glbSQL & "VlDecimoAdiantamento Float,"
                glbSQL = glbSQL & "VlDecimoFinal Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes1 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes2 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes3 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes4 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes5 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes6 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes7 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes8 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes9 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes10 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes11 Float,"
                glbSQL = glbSQL & "VlRemuneracaoMes12 Float,"
                glbSQL = glbSQL & "VlAvisoPrevio Float,"
                glbSQL = glbSQL & "MesAdiantamentoDecimo smallint,"
                glbSQL = glbSQL & "MesDecimo smallint,"
                glbSQL = glbSQL & "cdSindicato smallint,"
                glbSQL = glbSQL & "VlFeriasIndenizadas Float,"
                glbSQL = glbSQL & "VlBancoHoras Float,"
                glbSQL = glbSQL & "qtBancoHoras smallint,"
                glbSQL = glbSQL & "VlDissidioColetivo Float,"
                glbSQL = glbSQL & "qtDissidioColetivo smallint,"
                glbSQL = glbSQL & "VlGratificacoes Float,"
                glbSQL = glbSQL & "qtGratificacoes smallint,"
                glbSQL = glbSQL & "VlMultaRescisao Float,"
                glbSQL = glbSQL & "VlContAssociativa1 float,"
                glbSQL = glbSQL & "VlContAssociativa2 float,"
                glbSQL = glbSQL & "VlContSindical float,"
                glbSQL = glbSQL & "VlContAssistencial float,"
                glbSQL = glbSQL & "VlContConfederativa float,"
                glbSQL = glbSQL & "MesIniAssociativa1 smallint,"
                glbSQL = glbSQL & "MesIniAssociativa2 smallint,"
                glbSQL = glbSQL & "MesIniSindical smallint,"
                glbSQL = glbSQL & "MesIniAssistencial smallint,"
                glbSQL = glbSQL & "MesIniConfederativa smallint,"
                glbSQL = glbSQL & "MesFimAssociativa1 smallint,"
                glbSQL = glbSQL & "MesFimAssociativa2 smallint,"
                glbSQL = glbSQL & "MesFimSindical smallint,"
                glbSQL = glbSQL & "MesFimAssistencial smallint,"
                glbSQL = glbSQL & "MesFimConfederativa smallint,"
                glbSQL = glbSQL & "VlHoras1 smallint,"
                glbSQL = glbSQL & "VlHoras2 smallint,"
                glbSQL = glbSQL & "VlHoras3 smallint,"
                glbSQL = glbSQL & "VlHoras4 smallint,"
                glbSQL = glbSQL & "VlHoras5 smallint,"
                glbSQL = glbSQL & "VlHoras6 smallint,"
                glbSQL = glbSQL & "VlHoras7 smallint,"
                glbSQL = glbSQL & "VlHoras8 smallint,"
                glbSQL = glbSQL & "VlHoras9 smallint,"
                glbSQL = glbSQL & "VlHoras10 smallint,"
                glbSQL = glbSQL & "VlHoras11 smallint,"
                glbSQL = glbSQL & "VlHoras12 smallint,"
                glbSQL = glbSQL & "inSindicalizado smallint"
                glbSQL = glbSQL & ")"

                ' Here a failed CREATE ends the function with False, so the key step never runs
                ' against a missing table.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma) Then Exit Function

                glbSQL = "ALTER TABLE RaisValor" & locAnoBase & " WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_RaisValor" & locAnoBase & " PRIMARY KEY CLUSTERED"
                ' Each matricula, contract and person combination may appear only once per year.
                glbSQL = glbSQL & "(cdMatricula,sqContrato,CdPessoa)"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSModificacao, glbPlataforma) Then Exit Function
            End If

            ' Reached when neither selected branch hit a checked failure. It is also reached when
            ' neither chkDIRF nor chkRAIS is checked, in which case True comes back with nothing
            ' built.
            Return True
        End If
        Exit Function

' The Select takes no action for any error number, 3211 included, so every trapped error ends the
' function with the False set at the start.
L1:
        Select Case Err.Number
            Case 3211
        End Select
    End Function

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            ' KeyCode 27 is Escape. It sets locCancela only while locAviso holds a message, and
            ' only if the flag is not already set. This code never clears the flag.
            If KeyCode = 27 Then
                If locAviso <> "" And locCancela = False Then locCancela = True
            End If

        Catch expException As Exception
            ' Any exception is passed to supTrataErro through the classic Err object and is not
            ' rethrown.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Load()
        Try


            ' Reset on every load, so the form does not stay open after the process unless later
            ' code sets this flag again.
            LocMantemFormAberto = False

            ' Na chamada da rotina pode vir a descrição do processo diretamente em Processo
            If Not String.IsNullOrWhiteSpace(Processo) Then locProcessando = UCase(Processo) Else locProcessando = UCase(glbSQL)


            ' Positions the form, makes its labels transparent, and applies the button permissions
            ' before the Atualiza button gets its own write check.
            supCentralizaForm(MyBase.Form)
            supTornaLabelTransparente(MyBase.Form)
            supAtribuiPermissaoBotoes(MyBase.Form)

            ' Atualiza is enabled only when supPermiteGravacao allows writing for this form.
            sbbButtonBar.Buttons("Atualiza").enabled = supPermiteGravacao(MyBase.Form, False, False)
            ' Sets the shared formatting type to 3, a global value that code outside this form can
            ' also read.
            glbTipoFormatacao = 3

            ' locPrimeiraVez is set before BuscaInstalacao and BuscaParametros run, so both see
            ' the first-pass state.
            locPrimeiraVez = True
            BuscaInstalacao()

            ' Keeps the result of BuscaParametros in locALES for later use by the form.
            locALES = BuscaParametros()

        Catch expException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
