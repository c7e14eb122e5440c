' Drives an employee maintenance screen. A selection helper picks an employee, and the employee
' and person rows are then loaded into masked fields. Each field is checked when the user leaves
' it. The button bar writes an INSERT, UPDATE or DELETE inside a transaction, together with a log
' entry. Form_Load creates the helper, the first Form_Paint clears the form, and a completed
' selection calls LeCadastro, which sets glfExiste and locks the key fields. Grava reads glfExiste
' to choose between insert and update. The key values reach the SQL through the shared
' glbCdMatricula, glbSqContrato and glbCdPessoa globals, which each action sets before it builds
' its statements.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports SUControls
Imports GP.Comum.Controle
Imports VBLibrary

Public Class clrFuncionario
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Record-found flag: LeCadastro sets it to True (stored as -1) or 0, and Grava tests it with
    ''' the bitwise Not. Keep it at 0 or -1, because a value such as 1 gives Not 1 = -2, which is
    ''' still true and would send an existing record down the INSERT path.
    ''' </summary>
    Private glfExiste As Short
    ''' <summary>
    ''' Set in Form_Load so that only the first Form_Paint clears the form.
    ''' </summary>
    Private glfPrimeiraVez As Short
    Private glfCdMatricula As Double
    ''' <summary>
    ''' Person code taken from the selection helper; Exclui and Grava copy it into glbCdPessoa.
    ''' </summary>
    Private glfCdPessoa As Double

    ''' <summary>
    ''' Bound to the name, matricula and contract fields; its AposSelecaoCompleta event starts the
    ''' record load.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents txtNmFuncionario As ISUMask
    Public WithEvents txtSgEstadoCarteira As ISUMask
    Public WithEvents optMasc As ISUOptionButton
    Public WithEvents mskDtNascimento As ISUMask
    Public WithEvents mskNrCarteiraprof As ISUMask
    Public WithEvents txtNrSerieCarteiraProf As ISUMask
    Public WithEvents mskNrPis As ISUMask
    Public WithEvents mskdtAdmissao As ISUMask
    Public WithEvents mskDtRescisao As ISUMask
    Public WithEvents mskCdCargo As ISUMask
    Public WithEvents mskNivelCargo As ISUMask
    Public WithEvents mskcdFuncaoCargo As ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents optFem As ISUOptionButton

    ''' <summary>
    ''' Returns the level description for a cargo/level pair from CargoSalarioFaixa. TOP 1 takes the
    ''' first row when several match, and no row gives "". If the recordset cannot be opened, the
    ''' result is never assigned and the function returns Nothing.
    ''' </summary>
    Private Function BuscaNivelCargo(parCdCargo As Integer, parNrNivelCargo As Integer) As String

        Dim dbfRs As DAORecordset

        Dim sql As String = "SELECT TOP 1 
                dsNivelCargo 
            FROM CargoSalarioFaixa
            WHERE cdCargo = {0}
                AND nrNivelCargo = {1}"

        If supCreateRecordset(String.Format(sql, parCdCargo, parNrNivelCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOPENSNAPSHOT, glbPlataforma, dbfRs) Then

            Try

                If Not dbfRs.EOF Then
                    BuscaNivelCargo = dbfRs("dsNivelCargo").Value
                Else
                    BuscaNivelCargo = ""
                End If
            Finally
                ' Closes the recordset even when reading the column throws.
                dbfRs.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Deletes the Funcionario row keyed by matricula and contract, then logs the deletion. Both
    ''' steps share one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            ' A True result from the confirmation call aborts the deletion here.
            If supConfirmaExclusao() Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Verificar se o codigo do funciionario tem o digito verificador, caso tenha deve ser

            If InStr(txtCdMatricula.Text, "-") <> 0 Then
                ' Strips the check-digit hyphen by joining everything before it with the last
                ' character. For example, "1234-5" has length 6, so Mid(1, 4) gives "1234", Mid(6,
                ' 1) gives "5", and the result is 12345.
                glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
            Else
                glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
            End If

            ' Kept as text; Val turns it into a number in the SQL, so an empty contract becomes 0.
            glbSqContrato = mskSqContrato.Text

            glbCdPessoa = glfCdPessoa

            ' The delete and the log entry must both succeed, or the rollback undoes both.
            supBeginTrans()

            Try

                Dim sql As String = String.Format("DELETE FROM Funcionario 
                    WHERE CdMatricula = {0}
                        AND SqContrato = {1}", glbCdMatricula, Val(glbSqContrato))
                ' A failed statement rolls back and leaves without any message from this method.
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOPENDYNASET, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Reuses the sql variable for the log text; the delete has already run.
                sql = String.Format(" EXC Funcionario FUNCIONARIO - Matricula:{0} ;Contrato:{1}", glbCdMatricula, glbSqContrato)
                If Not supLogAtualizacao(sbbButtonBar.Menu, sql) Then
                    supRollback()
                    Exit Sub
                End If

            Catch ex As Exception
                supRollback()
                ' The rollback has already been done; rethrowing lets the outer Catch report the
                ' error through supTrataErro.
                Throw
            End Try

            ' Reached only when both the delete and the log succeeded.
            supCommitTrans()

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the screen. It requires name, matricula and contract, checks authorization, and builds
    ''' an INSERT when glfExiste is 0 or an UPDATE when it is -1.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try

            '-------- valida campos --------

            If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub

            ' -------- verifica seguranca --------

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' Same check-digit stripping as in Exclui; the result becomes the UPDATE key and the
            ' log text.
            If InStr(txtCdMatricula.Text, "-") <> 0 Then
                glbCdMatricula = CDbl(Trim(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)))
            Else
                glbCdMatricula = CDbl(Trim(txtCdMatricula.Text))
            End If

            glbSqContrato = mskSqContrato.Text

            glbCdPessoa = glfCdPessoa

            ' An empty state sign is written as one space, and the field keeps showing that space
            ' afterwards.
            If txtSgEstadoCarteira.Text = "" Then
                txtSgEstadoCarteira.Text = " "
            End If

            Dim sql As String

            ' Not 0 = -1 selects the insert; Not -1 = 0 selects the update.
            If Not glfExiste Then 'inclusao

                ' Doubled quotes inside the VB literal produce quote-delimited text values in the
                ' SQL. cdAgenteNocivo is always inserted as 0.
                sql = "INSERT INTO Funcionario 
                    (
                        cdMatricula
                        ,sqContrato
                        ,CdPessoa
                        ,Nmfuncionario
                        ,TpSexo
                        ,DtNascimento
                        ,NrCarteiraProf
                        ,NrSerieCarteiraProf
                        ,SgEstadoCarteira
                        ,NrPis
                        ,DtAdmissao
                        ,DtRescisao
                        ,CdCargo
                        ,nrNivelCargo
                        ,cdFuncaoCargo
                        ,cdAgenteNocivo
                    ) 
                    VALUES 
                    (
                        {0}
                        ,{1}
                        ,{2}
                        ,""{3}""
                        ,""{4}"" 
                        ,{5}
                        ,""{6}"" 
                        ,""{7}"" 
                        ,""{8}"" 
                        ,{9}
                        ,{10}
                        ,{11}
                        ,{12}
                        ,{13}
                        ,""{14}""
                        ,0
                    )"

                ' Valid dates are written month-first (mm/dd/yyyy), and invalid or blank dates
                ' become an unquoted null. An empty or zero work-card number or series is stored
                ' as one space. optMasc False yields "F", so a form with neither option chosen is
                ' saved as "F".
                sql = String.Format(sql,
                                    Val(txtCdMatricula.Text),
                                    Val(mskSqContrato.Text),
                                    glbCdPessoa,
                                    supDuplicaAspas(Converte_Texto(Trim(txtNmFuncionario.Text))),
                                    supDuplicaAspas(If(optMasc.Value, "M", "F")),
                                    If(IsDate6(mskDtNascimento.FormattedText), Format6(mskDtNascimento.FormattedText, "mm/dd/yyyy", 0, 0), "null"),
                                    supDuplicaAspas(If(mskNrCarteiraprof.Text = "" OrElse Val(mskNrCarteiraprof.Text) = 0, " ", mskNrCarteiraprof.Text)),
                                    supDuplicaAspas(If(txtNrSerieCarteiraProf.Text = "" OrElse Val(txtNrSerieCarteiraProf.Text) = 0, " ", txtNrSerieCarteiraProf.Text)),
                                    supDuplicaAspas(txtSgEstadoCarteira.Text),
                                    supConverteNumeroFormatoAmericano(mskNrPis.Text),
                                    If(IsDate6(mskdtAdmissao.FormattedText), Format6(mskdtAdmissao.FormattedText, "mm/dd/yyyy", 0, 0), "null"),
                                    If(IsDate6(mskDtRescisao.FormattedText), Format6(mskDtRescisao.FormattedText, "mm/dd/yyyy", 0, 0), "null"),
                                    TrataNulo(mskCdCargo.Text, "V"),
                                    TrataNulo(mskNivelCargo.Text, "V"),
                                    supDuplicaAspas(If(IsNullOrEmpty(mskcdFuncaoCargo.Text), " ", TrataNulo(mskcdFuncaoCargo.Text, "S")))
                                    )
            Else

                ' The update does not touch DtNascimento, DtRescisao or CdPessoa, and it always
                ' resets CdSituacao to 0.
                sql = "UPDATE Funcionario SET 
                        CdSituacao = 0
                        ,nmFuncionario = ""{0}""
                        ,TpSexo = ""{1}""
                        ,dtadmissao = {2}
                        ,NrCarteiraProf = ""{3}""
                        ,NrSerieCarteiraProf = ""{4}"" 
                        ,SgEstadoCarteira = ""{5}"" 
                        ,NrPis = {6}
                        ,CdCargo = {7}
                        ,nrNivelCargo = {8}
                        ,cdFuncaoCargo =""{9}""
                    WHERE CdMatricula = {10}
                        AND SqContrato = {11}"

                ' The WHERE clause uses glbCdMatricula with the check digit already stripped.
                sql = String.Format(sql,
                                    supDuplicaAspas(Converte_Texto(Trim(txtNmFuncionario.Text))),
                                    supDuplicaAspas(If(optMasc.Value, "M", "F")),
                                    If(IsDate6(mskdtAdmissao.FormattedText), Format6(mskdtAdmissao.FormattedText, "mm/dd/yyyy", 0, 0), "null"),
                                    supDuplicaAspas(If(mskNrCarteiraprof.Text = "" OrElse Val(mskNrCarteiraprof.Text) = 0, " ", mskNrCarteiraprof.Text)),
                                    supDuplicaAspas(If(txtNrSerieCarteiraProf.Text = "" OrElse Val(txtNrSerieCarteiraProf.Text) = 0, " ", txtNrSerieCarteiraProf.Text)),
                                    supDuplicaAspas(txtSgEstadoCarteira.Text),
                                    supConverteNumeroFormatoAmericano(mskNrPis.Text),
                                    TrataNulo(mskCdCargo.Text, "V"),
                                    TrataNulo(mskNivelCargo.Text, "V"),
                                    supDuplicaAspas(If(IsNullOrEmpty(mskcdFuncaoCargo.Text), " ", TrataNulo(mskcdFuncaoCargo.Text, "S"))),
                                    glbCdMatricula,
                                    Val(glbSqContrato))

            End If

            ' The statement and its log entry commit or roll back together.
            supBeginTrans()

            Try

                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOPENDYNASET, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Appends the ALT or INC tag to the full SQL text, so the log records the
                ' statement followed by the tag. Any nonzero glfExiste reads as ALT.
                sql = sql & String.Format("{0} Funcionario FUNCIONARIO - Matricula:{1} ;Contrato: {2}",
                           If(glfExiste, "ALT", "INC"),
                           glbCdMatricula,
                           glbSqContrato)

                If Not supLogAtualizacao(sbbButtonBar.Menu, sql) Then
                    supRollback()
                    Exit Sub
                End If

                ' Unlike Exclui, the commit sits inside the inner Try, so a commit failure also
                ' triggers the rollback.
                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' Clears the form only after a successful commit.
            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the detail and key fields and clears glbCdAtivo.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Inicializacao_de_Campos()
            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Opens a lookup that lists only employees having rows in PppCat, PppLtcat or PppExames. It
    ''' passes its settings through globals read by supConsultaTabela and loads the chosen employee.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        '-- elaboração das consultas específicas

        Try

            CmdBotaoConsultaEspecifica.Enabled = False
            Screen6.MousePointer = 11

            ' Platform 1 identifies the database by its DAO name and leaves glbConnect empty. Any
            ' other platform uses the ODBC connect string and leaves glbNomeDatabase empty.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Funcionário PPP"
            glbNomeTabela = "HistoricoCargo"
            ' Column specs for the lookup grid. glbNomeColunas and glbTamanhoColunas line up with
            ' these three fields one to one.
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            ' The order here must match the supRetiraRetorno calls below: matricula, then
            ' contract, then the person code left in glbItemSelect.
            glbRetorno = "cdmatricula sqContrato cdPessoa"

            ' Joins Pessoa to Funcionario; the EXISTS clauses keep only contracts that have a
            ' PPP-related row.
            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Pessoa.cdPessoa from Pessoa, Funcionario"

            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and (EXISTS(select PppCat.cdMatricula from PppCat "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = PppCat.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = PppCat.sqContrato))"
            glbSQL = glbSQL & "  or EXISTS(select PppLtcat.cdMatricula from PppLtcat "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = PppLtcat.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = PppLtcat.sqContrato))"
            glbSQL = glbSQL & "  or EXISTS(select PppExames.cdMatricula from PppExames "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = PppExames.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = PppExames.sqContrato)))"

            supConsultaTabela("", Nothing)

            CmdBotaoConsultaEspecifica.Enabled = True

            ' An empty glbItemSelect means the lookup was closed without a choice, and focus goes
            ' back to the matricula field.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = glbItemSelect

                ' CInt requires the remaining return value to be numeric; a non-numeric value
                ' throws and is reported by the Catch.
                SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)
            Else
                supVoltaCampo(txtCdMatricula)
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the selection helper before the form is adjusted and clears glbCdAtivo.
    ''' </summary>
    Public Sub Form_Load()
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            glfPrimeiraVez = True

            ajustaPropriedadesPadrao(Form)

            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only, so later repaints keep the user's input.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next ignores a failure in Finalize, such as when the helper was never
    ''' created.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        SelecaoFuncionario.Finalize()
    End Sub

    ''' <summary>
    ''' Clears the detail fields, then decides what happens to the key fields. A disabled matricula,
    ''' meaning a record was loaded, is re-enabled and keeps its text. Otherwise the key texts are
    ''' cleared or the name field is reopened.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ' Lets pending window messages run before the fields are reset.
        DoEvents6()

        mskdtAdmissao.Text = ""
        mskDtRescisao.Text = ""
        mskDtNascimento.Text = ""
        optMasc.Value = False
        optFem.Value = False
        mskNrPis.Text = ""
        mskNrCarteiraprof.Text = ""
        txtNrSerieCarteiraProf.Text = ""
        txtSgEstadoCarteira.Text = ""

        mskCdCargo.Clear()
        mskNivelCargo.Clear()
        mskcdFuncaoCargo.Clear()

        ' Disabled key fields mean LeCadastro found a record. Resetting glfExiste here makes the
        ' next save an insert unless a record is loaded again.
        If Not txtCdMatricula.Enabled Then

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True

            ' Without this reset, a later save would UPDATE the previously loaded contract.
            glfExiste = 0

            If txtCdMatricula.Text = "" Then

                supVoltaCampo(txtNmFuncionario)

            Else
                supVoltaCampo(txtCdMatricula)
            End If

        Else

            ' Any non-empty matricula clears all three key fields and focuses the name.
            If txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""
                txtNmFuncionario.Enabled = True
                glfExiste = 0
                supVoltaCampo(txtNmFuncionario)
            ElseIf Not txtNmFuncionario.Enabled Then
                txtNmFuncionario.Text = ""
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""
                glfExiste = 0
                supVoltaCampo(txtNmFuncionario)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads one employee contract using the global matricula and contract, which must be set
    ''' before the call. It fills the fields, sets glfExiste, and locks the key fields when a row
    ''' exists.
    ''' </summary>
    Private Sub LeCadastro()
        Dim dbfTabela As DAORecordset
        Dim sql As String

        sql = "SELECT DISTINCT 
                Funcionario.cdMatricula
                ,Funcionario.sqContrato
                ,Funcionario.dtadmissao
                ,Funcionario.dtCalcRescisao
                ,Funcionario.cdLocal
                ,Funcionario.cdFilial
                ,Funcionario.cdCargo
                ,Funcionario.nrNivelCargo
                ,Funcionario.cdFuncaoCargo
                ,Pessoa.NmPessoa
                ,Pessoa.NrPIS
                ,Pessoa.DtNascimento
                ,Pessoa.NrCarteiraProf
                ,Pessoa.NrSerieCarteiraProf
                ,Pessoa.sgEstadoCarteira
                ,Pessoa.TpSexo
            FROM Funcionario, Pessoa 
            WHERE CdMatricula = {0}  
                AND SqContrato = {1}
                AND funcionario.cdPessoa = Pessoa.cdPessoa "

        ' If the recordset cannot be opened, nothing on the form changes and glfExiste keeps its
        ' previous value.
        If supCreateRecordset(String.Format(sql, Val(glbCdMatricula), Val(glbSqContrato)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBOPENSNAPSHOT, glbPlataforma, dbfTabela) Then

            Try

                If Not dbfTabela.EOF Then

                    glfExiste = True
                    ' Values go straight into the masked controls; Option Strict Off performs the
                    ' conversions.
                    mskDtNascimento.Text = dbfTabela("DtNascimento").Value

                    mskdtAdmissao.Text = dbfTabela("dtAdmissao").Value

                    mskCdCargo.Text = dbfTabela("cdCargo").Value
                    ' The cargo, level and function descriptions are looked up from the stored
                    ' codes.
                    mskCdCargo.Description = BuscaDescricao("Cargo", dbfTabela("cdCargo").Value, "cdcargo", "dsCargo", "")


                    mskNivelCargo.Text = dbfTabela("nrNivelCargo").Value
                    mskNivelCargo.Description = BuscaNivelCargo(dbfTabela("cdCargo").Value, dbfTabela("nrNivelCargo").Value)

                    mskcdFuncaoCargo.Text = dbfTabela("cdFuncaoCargo").Value
                    mskcdFuncaoCargo.Description = BuscaFuncaoCargo(dbfTabela("cdCargo").Value, dbfTabela("cdFuncaoCargo").Value)

                    glbnmFuncionario = dbfTabela("NmPessoa").Value

                    txtNmFuncionario.Text = glbnmFuncionario

                    mskNrPis.Text = dbfTabela("NrPis").Value

                    ' A tpSexo other than "M" or "F" leaves both options unselected.
                    optMasc.Value = dbfTabela("tpSexo").Value = "M"
                    optFem.Value = dbfTabela("tpSexo").Value = "F"

                    ' The rescission field shows dtCalcRescisao only when it holds a valid date;
                    ' otherwise it is blank.
                    If IsDate6(dbfTabela("dtCalcRescisao").Value) Then
                        mskDtRescisao.Text = dbfTabela("dtCalcRescisao").Value
                    Else
                        mskDtRescisao.Text = ""
                    End If

                    ' Null or whitespace-only card values show as empty, which matches the single
                    ' space that Grava stores for blanks.
                    If Not IsNullOrSpace(dbfTabela("NrCarteiraProf").Value) Then
                        mskNrCarteiraprof.Text = dbfTabela("NrCarteiraProf").Value
                    Else
                        mskNrCarteiraprof.Text = ""
                    End If

                    If Not IsNullOrSpace(dbfTabela("nrseriecarteiraprof").Value) Then
                        txtNrSerieCarteiraProf.Text = dbfTabela("nrseriecarteiraprof").Value
                    Else
                        txtNrSerieCarteiraProf.Text = ""
                    End If

                    If Not IsNullOrSpace(dbfTabela("sgEstadoCarteira").Value) Then
                        ' ProcuraUF's result goes into glbItemSelect, and supRetiraRetorno takes
                        ' its first value for the field. A null or blank state leaves the field
                        ' untouched.
                        glbItemSelect = ProcuraUF(1, dbfTabela("sgEstadoCarteira").Value)
                        txtSgEstadoCarteira.Text = supRetiraRetorno()
                    End If

                Else
                    ' No row: the flag stays 0 so a save inserts, and the early exit skips the
                    ' locking below.
                    glfExiste = 0
                    supSMsgBox("Matrícula não cadastrada", vbExclamation)
                    supVoltaCampo(txtCdMatricula)
                    Exit Sub
                End If
            Finally
                ' Runs on the not-found Exit Sub as well.
                dbfTabela.Close()
            End Try

            ' Locks the key fields so an UPDATE cannot change which row it targets.
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False

        End If

    End Sub

    Private Sub LimpaCampo()
        ' Resets only the record-found flag and leaves every field untouched.
        glfExiste = 0
    End Sub

    ''' <summary>
    ''' Rejects an empty or zero cargo code, then shows its description.
    ''' </summary>
    Public Sub mskCdCargo_Leave()

        Try

            If Not supValidaCampo(mskCdCargo) Then Exit Sub

            If mskCdCargo.Text = "" OrElse Val(mskCdCargo.Text) = 0 Then
                supSMsgBox("Informe o Código do Cargo", vbExclamation)
                supVoltaCampo(mskCdCargo)
                Exit Sub
            End If

            ' Overwrites the description from the Cargo table each time the field is left.
            mskCdCargo.Description = BuscaDescricao("Cargo", mskCdCargo.Text, "cdcargo", "dsCargo", "")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the admission date when the field is left. Empty text is accepted; a filled date
    ''' must be valid and no later than the payroll reference date glbDtRef.
    ''' </summary>
    Public Sub mskDtAdmissao_Leave()

        Try

            If Not supValidaCampo(mskdtAdmissao) Then Exit Sub

            If Not ValidaData(mskdtAdmissao) Then Exit Sub

            If mskdtAdmissao.Text = "" Then Exit Sub

            If Not IsDate6(mskdtAdmissao.FormattedText) Then
                supSMsgBox("Data inválida " & mskdtAdmissao.Text, vbExclamation)
                supVoltaCampo(mskdtAdmissao)
                Exit Sub
            End If

            ' For example, with glbDtRef at the end of a month, an admission dated in the
            ' following month is refused and focus returns to the field.
            If CDate6(mskdtAdmissao.FormattedText) > CDate6(glbDtRef) Then
                supSMsgBox("Data de Admissão > Data Folha", vbExclamation)
                supVoltaCampo(mskdtAdmissao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as the admission date, applied to the birth date against glbDtRef.
    ''' </summary>
    Public Sub mskDtNascimento_Leave()

        Try

            If Not supValidaCampo(mskDtNascimento) Then Exit Sub

            If Not ValidaData(mskDtNascimento) Then Exit Sub

            If mskDtNascimento.Text = "" Then Exit Sub

            If Not IsDate6(mskDtNascimento.FormattedText) Then
                supSMsgBox("Data inválida " & mskDtNascimento.Text, vbExclamation)
                supVoltaCampo(mskDtNascimento)
                Exit Sub
            End If

            If CDate6(mskDtNascimento.FormattedText) > CDate6(glbDtRef) Then
                supSMsgBox("Data de Nascimento > Data Folha", vbExclamation)
                supVoltaCampo(mskDtNascimento)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the level description using the cargo code currently typed, so the cargo must be
    ''' filled first.
    ''' </summary>
    Public Sub mskNivelCargo_Leave()

        Try

            If Not supValidaCampo(mskNivelCargo) Then Exit Sub

            mskNivelCargo.Description = BuscaNivelCargo(mskCdCargo.Text, mskNivelCargo.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskNrCarteiraProf_Leave()
        Try
            supValidaCampo(mskNrCarteiraprof)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty or zero PIS is stored as "0" and skipped. The value 99999999999 is accepted without
    ''' the check-digit test. Any other value must pass supValidaPis.
    ''' </summary>
    Public Sub mskNrPis_Leave()

        Try

            If Not supValidaCampo(mskNrPis) Then Exit Sub

            If mskNrPis.Text = "" Or Val(mskNrPis.Text) = 0 Then
                mskNrPis.Text = "0"
                Exit Sub
            ElseIf mskNrPis.Text = 99999999999 Then
                Exit Sub
            End If

            If Not supValidaPis(mskNrPis.Text) Then
                supSMsgBox("Número do PIS inválido.", vbExclamation)
                supVoltaCampo(mskNrPis)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optFem_Leave()

        Try
            supValidaCampo(optFem)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optMasc_Leave()
        Try
            supValidaCampo(optMasc)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrSerieCarteiraProf_Leave()
        Try
            supValidaCampo(txtNrSerieCarteiraProf)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uppercases the state sign after the generic field validation.
    ''' </summary>
    Public Sub txtSgEstadoCarteira_Leave()

        Try

            If Not supValidaCampo(txtSgEstadoCarteira) Then Exit Sub

            If txtSgEstadoCarteira.Text <> "" Then
                txtSgEstadoCarteira.Text = UCase(txtSgEstadoCarteira.Text)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after the helper completes a selection. It records the matricula and person code and
    ''' then loads the record. The birth date is enabled only while loading and disabled again, so
    ''' it stays read-only after a selection.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try

            glfCdMatricula = Val(SelecaoFuncionario.Matricula)
            mskDtNascimento.Enabled = True

            glfCdPessoa = SelecaoFuncionario.Codigo

            LeCadastro()

            mskDtNascimento.Enabled = False

            ' The situation panel is shown only when LeCadastro found a row.
            If glfExiste Then
                '-- coloca a situacao do funcionário na tela e ordena a situacao em ordem decrescente

                SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Passes the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
