' Resolves a person record from the name typed into a form and keeps the result in module-level
' globals such as glbCdPessoa, glbnmFuncionario and glbPessoaDuplicada. Objeto_Todas_Pessoas first
' tries a prefix match and accepts it when exactly one row comes back. Otherwise it fills the
' lookup globals, builds a UNION query that depends on the calling form's caption, and calls
' supConsultaTabela. It then reads the choice back from glbItemSelect and checks for namesakes.
' Objeto_txtCdMatricula_Enter tidies the registration text and clears the person state when the
' name box is empty.
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports VBLibrary
Imports System.Windows.Forms
Imports GP.DAO
Imports VBLibrary.VB6Database
Imports VBLibrary.VB6Recordset
Imports VBLibrary.VB6File
Imports VBLibrary.VB6DB
Imports VBLibrary.VB6RDO
Imports GP.Dominio

Public Module modGPLIB
    ''' <summary>
    ''' Code of the chosen person: set from the single-match recordset or from supRetiraRetorno, and
    ''' set to 0 when the lookup is cancelled. A value of 0 or less sends the search to the lookup
    ''' grid.
    ''' </summary>
    Public glbCdPessoa As Double
    ''' <summary>
    ''' Receives the InStr position of "-" in the registration text; a nonzero position counts as
    ''' True in the If that follows.
    ''' </summary>
    Public GlblocLen As Short
    ''' <summary>
    ''' Reset to 0 on each search and set to a fixed nonzero marker when several Pessoa rows share
    ''' the chosen name.
    ''' </summary>
    Public glbPessoaDuplicada As Double



    ''' <summary>
    ''' Uses PForm only for its Caption, which decides the joins and contract filters, so a caption
    ''' spelled differently falls into the generic Else branches.
    ''' </summary>
    Public Sub Objeto_Todas_Pessoas(ByVal PForm As Object)
        Screen6.MousePointer = ERROR_BAD_FORMAT
        ' Cleared first so a namesake flag from an earlier search does not carry over.
        glbPessoaDuplicada = 0
        glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
        ' The typed name is a prefix, with "*" as the Jet LIKE wildcard, so "SIL" matches every
        ' name starting with SIL.
        glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa LIKE """ & supDuplicaAspas(glbnmFuncionario) & "*"")"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TABLE_TYPE_DYNASET, glbPlataforma, snpWork) = 0 Then
            ' Zero or several prefix matches leave glbCdPessoa untouched; the grid below opens
            ' only if it is 0 or less, and this method does not clear it beforehand.
            If snpWork.RecordCount = 1 Then
                glbCdPessoa = snpWork("cdPessoa").Value
                glbItemSelect = snpWork("cdPessoa").Value
                glbnmFuncionario = snpWork("NmPessoa").Value
                ' The cursor is restored here only for the single-match path; the grid path
                ' restores it at the end.
                Screen6.MousePointer = 0
            End If
            snpWork.Close()
            If glbCdPessoa <= 0 Then
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbParametro = "NmPessoa"
                glbTituloConsulta = "Pessoa"
                glbNomeTabela = "Pessoa"
                ' Field list, headers and widths line up position by position: 8 fields, 8 headers
                ' and 8 widths (60 for the name, 12 for the code). Changing one means changing all
                ' three.
                glbCampo = "@[NmPessoa] [dtAdmissao] [dtRescisao] [dsApelido] [DtNascimento] [NrIdentidade] [NrCpf] [cdPessoa]"
                glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Apelido] [Dt Nascimento] [Identidade] [CPF] [Cód. Pessoa]"
                glbTamanhoColunas = 60 & " 12 12 15 15 13 13 12"
                glbRetorno = "cdPessoa nmPessoa"
                ' The outer SELECT wraps a two-branch UNION under the alias TESTE and groups the
                ' result, so rows the branches share show up once.
                glbSQL = "SELECT DISTINCT CdPessoa,"
                glbSQL = glbSQL & "        nmPessoa,"
                glbSQL = glbSQL & "        dtNascimento,"
                glbSQL = glbSQL & "        NrIdentidade,"
                glbSQL = glbSQL & "        dsApelido,"
                glbSQL = glbSQL & "        NrCpf,"
                glbSQL = glbSQL & "        dtAdmissao,"
                glbSQL = glbSQL & "        dtRescisao FROM ("
                glbSQL = glbSQL & " SELECT DISTINCT Pessoa.CdPessoa,"
                glbSQL = glbSQL & "        nmPessoa,"
                glbSQL = glbSQL & "        dtNascimento,"
                glbSQL = glbSQL & "        NrIdentidade,"
                glbSQL = glbSQL & "        dsApelido,"
                glbSQL = glbSQL & "        NrCpf,"
                glbSQL = glbSQL & "        dtAdmissao,"
                glbSQL = glbSQL & "        dtRescisao"
                glbSQL = glbSQL & " From Pessoa"
                ' These five forms use a LEFT JOIN so people with no Funcionario row can be
                ' picked; all other forms require an employee record.
                If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Or PForm.Caption = "Evento (Pessoal/Contratual)" Or PForm.Caption = "Tempo Anterior" Then
                    glbSQL = glbSQL & " LEFT JOIN FUNCIONARIO ON (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
                Else
                    glbSQL = glbSQL & " INNER JOIN FUNCIONARIO ON (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
                End If
                ' ">=" rather than LIKE makes the grid start at the typed name and continue in
                ' alphabetical order.
                glbSQL = glbSQL & " WHERE  ( Pessoa.NmPessoa >= """ & supDuplicaAspas(glbnmFuncionario) & """)"
                ' Keeps only each person's latest admission. With the active-only flag, that is
                ' the latest among contracts not terminated before glbDtRef. A person with no
                ' Funcionario row has a null dtAdmissao and fails this test.
                glbSQL = glbSQL & " AND funcionario.dtAdmissao = (SELECT MAX(dtAdmissao) AS DTADMISSAO "
                glbSQL = glbSQL & "                                              FROM   funcionario func"
                glbSQL = glbSQL & "                                              WHERE "
                If glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & "                                                ( dtRescisao IS NULL"
                    ' Dates are written as Jet #mm/dd/yyyy# literals, for example #03/31/2024#.
                    glbSQL = glbSQL & "                                                        OR dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# )"
                    glbSQL = glbSQL & "                                                     AND "
                End If
                glbSQL = glbSQL & "                                                     func.cdPessoa = Pessoa.cdPessoa"
                glbSQL = glbSQL & "                                         )"

                If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Or PForm.Caption = "Evento (Pessoal/Contratual)" Or PForm.Caption = "Tempo Anterior" Then
                    ' Accepts people with no contract, or with a contract that passes the active
                    ' filter.
                    glbSQL = glbSQL & " and (not exists(Select cdPessoa from Funcionario"
                    glbSQL = glbSQL & " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
                    glbSQL = glbSQL & " or exists(Select cdMatricula from Funcionario"
                    glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                    If glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                    glbSQL = glbSQL & "))"
                ElseIf PForm.Caption = "Rescisão Complementar" Then
                    ' This form lists only contracts that already have a termination date.
                    glbSQL = glbSQL & " and not(dtRescisao is null) "
                Else
                    If glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                End If

                ' The second branch repeats the joins and filters without the latest-admission
                ' test, so rows that test drops, such as people without a contract, still reach
                ' the grid.
                glbSQL = glbSQL & " UNION "
                glbSQL = glbSQL & "  SELECT DISTINCT Pessoa.CdPessoa,"
                glbSQL = glbSQL & "        nmPessoa,"
                glbSQL = glbSQL & "        dtNascimento,"
                glbSQL = glbSQL & "        NrIdentidade,"
                glbSQL = glbSQL & "        dsApelido,"
                glbSQL = glbSQL & "        NrCpf,"
                glbSQL = glbSQL & "        dtAdmissao,"
                glbSQL = glbSQL & "        dtRescisao"
                glbSQL = glbSQL & " From Pessoa"
                If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Or PForm.Caption = "Evento (Pessoal/Contratual)" Or PForm.Caption = "Tempo Anterior" Then
                    glbSQL = glbSQL & " LEFT JOIN FUNCIONARIO ON (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
                Else
                    glbSQL = glbSQL & " INNER JOIN FUNCIONARIO ON (FUNCIONARIO.CdPessoa = PESSOA.CdPessoa)"
                End If
                glbSQL = glbSQL & " WHERE  ( Pessoa.NmPessoa >= """ & supDuplicaAspas(glbnmFuncionario) & """)"
                If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Or PForm.Caption = "Evento (Pessoal/Contratual)" Or PForm.Caption = "Tempo Anterior" Then
                    glbSQL = glbSQL & " AND (not exists(Select cdPessoa from Funcionario"
                    glbSQL = glbSQL & " Where funcionario.cdPessoa = Pessoa.cdPessoa)"
                    glbSQL = glbSQL & " or exists(Select cdMatricula from Funcionario"
                    glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                    If glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                    glbSQL = glbSQL & "))"

                ElseIf PForm.Caption = "Rescisão Complementar" Then
                    glbSQL = glbSQL & " and not(dtRescisao is null) "
                Else
                    If glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                End If
                ' The outer WHERE applies the active filter again to the combined rows. Rows with
                ' a null dtRescisao, including people without a contract, pass it.
                glbSQL = glbSQL & " ) TESTE"
                If glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " Where (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                End If
                ' Grouping on all eight selected columns merges identical rows; the sort is by
                ' name, then code.
                glbSQL = glbSQL & " GROUP BY NmPessoa,"
                glbSQL = glbSQL & "           CdPessoa"
                glbSQL = glbSQL & "         , DtNascimento , NRIDENTIDADE, dsApelido , NRCPF, DtAdmissao ,dtRescisao"
                glbSQL = glbSQL & " ORDER BY NmPessoa,"
                glbSQL = glbSQL & "           CdPessoa"
                ' Shows the grid from the globals set above. The code below treats an empty
                ' glbItemSelect as "nothing chosen".
                Call supConsultaTabela(vbNullString)
                If glbItemSelect <> "" Then
                    glbCdPessoa = supRetiraRetorno()
                    glbnmFuncionario = glbItemSelect
                    ' Looks the chosen name up again by exact match, to detect other people with
                    ' the same name who pass the same contract filter.
                    glbSQL = "SELECT * FROM Pessoa "
                    glbSQL = glbSQL & " Where (Pessoa.NmPessoa = """ & supDuplicaAspas(glbnmFuncionario) & """)"
                    glbSQL = glbSQL & " AND exists (Select cdPessoa from Funcionario"
                    glbSQL = glbSQL & "     where Funcionario.cdPessoa = Pessoa.cdPessoa"
                    If PForm.Caption = "Rescisão Complementar" Then
                        glbSQL = glbSQL & " and not(dtRescisao is null) "
                    Else
                        If glbHabiltaConsultaDemAtivos Then
                            glbSQL = glbSQL & "  and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                        End If
                    End If
                    glbSQL = glbSQL & ")"

                    glbSQL = glbSQL & " ORDER BY NmPessoa"
                    ' This call passes no recordset, and the result is read from glbSnapShot. If
                    ' it fails, the method exits with glbCdPessoa already set and the cursor not
                    ' restored.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TABLE_TYPE_DYNASET, glbPlataforma) <> 0 Then
                        Exit Sub
                    End If
                    ' For example, two people both named "ANA LIMA" give a RecordCount of 2, which
                    ' sets the marker.
                    If glbSnapShot.RecordCount > 1 Then
                        glbPessoaDuplicada = 989898.989898
                    End If
                    glbSnapShot.Close()
                Else
                    ' On cancel the code is zeroed, and GlbDarExitSub = "S" is left for the caller
                    ' to test.
                    glbCdPessoa = 0
                    GlbDarExitSub = "S"
                End If
                Screen6.MousePointer = 0
            End If
        End If
    End Sub

    Public Sub Objeto_txtCdMatricula_Enter(ByVal PForm As Object)
        ' Text that is empty or has no leading digits gives Val = 0, and the handler then does
        ' nothing.
        If Val((PForm.txtCdMatricula.Text)) <> 0 Then
            GlblocLen = InStr(1, PForm.txtCdMatricula.Text, "-")
            If GlblocLen Then
                ' Drops the second-to-last character wherever the hyphen is: "1234-5" (length 6)
                ' becomes "1234" & "5" = "12345".
                PForm.txtCdMatricula.Text = Mid(PForm.txtCdMatricula.Text, 1, Len6(PForm.txtCdMatricula.Text) - 2) & Mid(PForm.txtCdMatricula.Text, Len6(PForm.txtCdMatricula.Text), 1)
            End If
            ' With no name shown, every piece of person and contract state is cleared so a later
            ' lookup starts fresh.
            If PForm.txtNmFuncionario.Text = "" Then
                glbCdPessoa = 0
                PForm.txtNmFuncionario.Text = ""
                glbnmFuncionario = ""
                glbSqContrato = 0
                glbCdMatricula = ""
            End If

        End If
    End Sub

    ''' <summary>
    ''' Has no statements, so calling it has no effect.
    ''' </summary>
    Public Sub Objeto_txtCdMatricula_KeyDown(ByVal PForm As Object, ByVal KeyCode As Short)

    End Sub

End Module
