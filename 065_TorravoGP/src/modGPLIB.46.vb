' Looks up a person for an employee form. The typed name is the starting point of a name-ordered
' search, and candidates with their latest admission and rescission are staged in a temporary work
' table. That table is shown in a lookup grid and then dropped, and the chosen person is loaded
' back into the form. Results travel through module globals (glbCdPessoa, glbnmFuncionario,
' glbItemSelect, glbPessoaDuplicada, GlbDarExitSub) instead of return values, so callers read them
' after the call. The form's Caption decides which contracts count: terminated ones only, ones
' active on glbDtRef, or people with no contract at all.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.dbVariables
Imports GP.Bibli
Partial Module modGPLIB


    ''' <summary>
    ''' PinDependente set means the caller drives the search itself: the name is not read from the
    ''' form and the method returns right after the selection, before touching any form control. A
    ''' nonzero PexecConsulta shows the lookup grid.
    ''' </summary>
    Public Sub Objeto_cmdBotaoConsultaPessoa(ByVal PForm As Object, ByVal PinDependente As Object, ByVal PexecConsulta As Short, ByVal nmForm As String)
        Dim CdWork As Short
        Dim SQLSELECT As String
        DoEvents6()
        Screen6.MousePointer = ERROR_BAD_FORMAT
        ' When called for a dependent, whatever glbnmFuncionario already holds is used as the
        ' search name.
        If PinDependente = False Then glbnmFuncionario = PForm.txtNmFuncionario.Text
        ' Every output global is reset first, so a cancelled or failed lookup leaves zeros and
        ' empty strings behind. glbItemSelect is not reset here.
        glbCdPessoa = 0
        glbCdMatricula = ""
        glbSqContrato = 0
        GlbDarExitSub = ""
        glbPessoaDuplicada = 0
        glbCdAtivo = 0
        CdWork = 0

        'Procurando o Codigo da Pessoa
        glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
        ' ">=" lists names from the typed text onward in collation order rather than matching
        ' exactly. The name goes through supDuplicaAspas before being placed inside the
        ' double-quoted literal.
        glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa >= """ & supDuplicaAspas(glbnmFuncionario) & """)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub
        snpWork.Close()

        ' Runs only when glbCdPessoa is positive at this point. It takes the first contract
        ' ordered by matricula and contract, packs it into glbItemSelect as
        ' "matricula@contrato@pessoa", and returns without showing the grid.
        If glbCdPessoa > 0 Then
            glbSQL = "Select cdMatricula, sqContrato, cdPessoa from Funcionario where cdPessoa =" & glbCdPessoa
            glbSQL = glbSQL & " order by cdMatricula, sqContrato"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub
            If snpWork.RecordCount > 0 Then
                glbCdMatricula = snpWork("cdMatricula").Value
                glbSqContrato = snpWork("Sqcontrato").Value
                glbItemSelect = "" & snpWork("cdMatricula").Value & "@" & snpWork("Sqcontrato").Value & "@" & snpWork("cdPessoa").Value & ""
                snpWork.Close()
                Exit Sub
            End If
            snpWork.Close()
        End If
        If Not (glbCdPessoa > 0) Then
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbParametro = "NmPessoa"
            glbTituloConsulta = "Pessoa"
            glbNomeTabela = "Pessoa"

            Dim WorkSele As String

            ' The work table name combines the timer value, formatted to six digits, with the user
            ' code, so different users or moments get different tables.
            WorkSele = "WorkSele1" & Format6(Timer6(), "000000", 0, 0) & "USER" & glbCdUsuario
            SQLSELECT = "CREATE TABLE " & WorkSele & " ("
            SQLSELECT = SQLSELECT & " NMPESSOA VARCHAR(100) NULL,"
            SQLSELECT = SQLSELECT & " DTNASCIMENTO DATETIME NULL,"
            SQLSELECT = SQLSELECT & " NRIDENTIDADE VARCHAR(14) NULL,"
            SQLSELECT = SQLSELECT & " DSAPELIDO VARCHAR(15) NULL,"
            SQLSELECT = SQLSELECT & " CDPESSOA int NULL,"
            SQLSELECT = SQLSELECT & " NRCPF varchar(12) NULL,"
            SQLSELECT = SQLSELECT & " DTADMISSAO DATETIME NULL,"
            SQLSELECT = SQLSELECT & " dtRescisao DATETIME NULL)"
            If Not supCreateRecordset(SQLSELECT, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ActionQuery, glbPlataforma) Then Exit Sub

            ' The eight fields, eight headers and eight widths are matched by position. The width
            ' string concatenates to "60 18 12 12 15 18 13 13", and glbRetorno names the two
            ' values handed back on selection.
            glbCampo = "@NmPessoa cdPessoa dtAdmissao dtRescisao dsApelido DtNascimento NrIdentidade [NrCpf;Format=000\.000\.000\-00]"
            glbNomeColunas = "[Nome] [Código da Pessoa] [Admissão] [Rescisão] [Apelido] [Data de Nascimento] [Identidade] [CPF]"
            glbTamanhoColunas = 60 & " 18 12 12 15 18 13 13"
            glbRetorno = "nmPessoa cdPessoa"
            glbSQL = "INSERT INTO " & WorkSele
            glbSQL = glbSQL & " SELECT NMPESSOA, DTNASCIMENTO, NRIDENTIDADE, DSAPELIDO, CDPESSOA, NRCPF, DTADMISSAO, DTRESCISAO"
            glbSQL = glbSQL & " FROM ("
            glbSQL = glbSQL & " SELECT Pessoa.nmPessoa,  dtNascimento, Pessoa.NrIdentidade, coalesce(Pessoa.dsApelido,'') as dsApelido, Pessoa.CdPessoa, "
            ' Left-pads the CPF with zeros to 11 digits: a 10-digit value 1234567890 gets one '0'
            ' and becomes 01234567890, which the grid then masks as 000.000.000-00.
            glbSQL = glbSQL & " CONVERT(VARCHAR(11),replicate('0', 11 - len(cast(NrCpf as decimal))) + trim(str(nrCPF,11))) AS NrCpf, "
            glbSQL = glbSQL & "(Select MAX(dtAdmissao) FROM FUNCIONARIO"
            glbSQL = glbSQL & " Where funcionario.CdPessoa = Pessoa.cdPessoa"
            ' "Rescisão Complementar" keeps only terminated contracts. Otherwise, unless
            ' glbHabiltaConsultaDemAtivos is set, only contracts still open or ending on or after
            ' glbDtRef count. Dates are written as #mm/dd/yyyy# literals.
            If PForm.Caption = "Rescisão Complementar" Then
                glbSQL = glbSQL & " and not(dtRescisao is null) "
            Else
                If Not glbHabiltaConsultaDemAtivos Then glbSQL = glbSQL & " and (funcionario.dtRescisao is null or funcionario.dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            End If
            glbSQL = glbSQL & " ) as dtAdmissao, (Select max(dtRescisao) from funcionario"
            glbSQL = glbSQL & " Where funcionario.CdPessoa = Pessoa.CdPessoa"
            If PForm.Caption <> "Registro de Pessoa" Then
                If PForm.Caption = "Rescisão Complementar" Then
                    glbSQL = glbSQL & " and not(dtRescisao is null) "
                Else
                    If Not glbHabiltaConsultaDemAtivos Then _
                                           glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                End If
            End If
            ' The rescission shown is taken from the contract with the person's newest admission.
            ' For someone with two contracts, this is that contract's end and not the latest end
            ' overall.
            glbSQL = glbSQL & " And funcionario.dtAdmissao = (Select Max(dtAdmissao)"
            glbSQL = glbSQL & " from funcionario func Where"
            If PForm.Caption <> "Registro de Pessoa" Then
                If PForm.Caption = "Rescisão Complementar" Then
                    glbSQL = glbSQL & " not(dtRescisao is null) and "
                Else
                    If Not glbHabiltaConsultaDemAtivos Then glbSQL = glbSQL & " (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) and "
                End If
            End If
            glbSQL = glbSQL & " func.cdPessoa = Pessoa.cdPessoa)) as dtRescisao"
            glbSQL = glbSQL & " from Pessoa"
            glbSQL = glbSQL & " Where (Pessoa.NmPessoa >= """ & supDuplicaAspas(glbnmFuncionario) & """)"
            ' Registration forms also list people who have no contract at all. For them, the
            ' contract filter applies except on "Registro de Pessoa". Every other form requires at
            ' least one matching contract.
            If PForm.Caption = "Registro de Pessoa" Or
               PForm.Caption = "Registro de Contrato" Or
               PForm.Caption = "Registro de Dependente" Or
               PForm.Caption = "Evento (Pessoal/Contratual)" Or
               PForm.Caption = "Tempo Anterior" Then
                glbSQL = glbSQL & " and (not exists(Select cdPessoa from Funcionario"
                glbSQL = glbSQL & " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
                glbSQL = glbSQL & " or exists(Select cdMatricula from Funcionario"
                glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                If PForm.Caption <> "Registro de Pessoa" Then
                    If Not glbHabiltaConsultaDemAtivos Then _
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                End If
                glbSQL = glbSQL & "))"
            Else
                glbSQL = glbSQL & " and exists(Select cdMatricula from Funcionario"
                glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                If PForm.Caption = "Rescisão Complementar" Then
                    glbSQL = glbSQL & " and not(dtRescisao is null) "
                Else
                    If Not glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                End If
                glbSQL = glbSQL & ")"
            End If
            ' The inner select needs the derived-table alias before ORDER BY can be applied to it.
            glbSQL = glbSQL & " )  TESTE "
            glbSQL = glbSQL & " ORDER BY NmPessoa"
            glbSQL = glbSQL & ", cdPessoa"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ActionQuery, glbPlataforma)

            ' glbSQL is rebuilt to read the staged rows back in name and code order before the
            ' grid is shown, which is called with an empty argument.
            glbSQL = " SELECT NMPESSOA, DTNASCIMENTO, NRIDENTIDADE, DSAPELIDO, CDPESSOA, NRCPF, DTADMISSAO, DTRESCISAO"
            glbSQL = glbSQL & " FROM " & WorkSele
            glbSQL = glbSQL & " ORDER BY NmPessoa"
            glbSQL = glbSQL & ", cdPessoa"
            If PexecConsulta Then
                supConsultaTabela("", Nothing)
            End If
            ' The work table is dropped before the selection is processed. If the drop fails, the
            ' method leaves with glbCdPessoa not set from the selection.
            If Not supCreateRecordset("Drop Table " & WorkSele, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ActionQuery, glbPlataforma) Then Exit Sub
            If glbItemSelect <> "" Then
                ' The two values are taken in glbRetorno order, name first and then code.
                glbnmFuncionario = supRetiraRetorno()
                glbCdPessoa = CDbl(supRetiraRetorno())
                ' Counts people who have exactly the chosen name and a qualifying contract. More
                ' than one row marks the name as shared through glbPessoaDuplicada, and the count
                ' is kept in CdWork for the focus step below.
                glbSQL = "SELECT * FROM Pessoa "
                glbSQL = glbSQL & " Where (Pessoa.NmPessoa = """ & supDuplicaAspas(glbnmFuncionario) & """)"
                glbSQL = glbSQL & " AND exists (Select cdPessoa from Funcionario"
                glbSQL = glbSQL & "     where Funcionario.cdPessoa = Pessoa.cdPessoa"
                If PForm.Caption = "Rescisão Complementar" Then
                    glbSQL = glbSQL & " and not(dtRescisao is null) "
                Else
                    If Not glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & "  and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                End If
                glbSQL = glbSQL & ")"
                glbSQL = glbSQL & " ORDER BY NmPessoa"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
                glbCdAtivo = True
                CdWork = glbSnapShot.RecordCount
                If glbSnapShot.RecordCount > 1 Then glbPessoaDuplicada = 989898.989898
                glbSnapShot.Close()
            Else
                ' An empty selection means the grid was closed without a choice. GlbDarExitSub "S"
                ' tells this method and its callers to stop.
                glbCdPessoa = 0
                GlbDarExitSub = "S"
            End If

            Screen6.MousePointer = 0
            ' Dependent lookups stop here, leaving the result only in the globals.
            If PinDependente Then Exit Sub

            DoEvents6()
            ' Only a real selection loads the person's data into the form and writes the chosen
            ' name back.
            If glbCdPessoa <> 0 And GlbDarExitSub = "" Then
                Objeto_Ler_Pessoa(PForm)

                PForm.txtNmFuncionario.Text = glbnmFuncionario
                PForm.txtNmFuncionario.Enabled = True
                glbCdAtivo = True
            End If

            supVoltaCampo(PForm.txtNmFuncionario)
            glbSQL = "Select dtAdmissao from Funcionario where cdPessoa =" & glbCdPessoa
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub
            ' Focus moves on with a TAB only when a matching person was found, that person has
            ' contract rows, and the lookup was not cancelled.
            If CdWork > 0 And snpWork.RecordCount And GlbDarExitSub = "" Then modRotinas.SendKeys("{TAB}", False)
            snpWork.Close()
        End If
    End Sub


End Module
