' Looks up people (Pessoa) and their employment contracts (Funcionario) through shared global
' state: callers set glbCdPessoa, glbnmFuncionario, glbCdMatricula or glbSqContrato, and each
' procedure builds SQL in glbSQL, opens a recordset with supCreateRecordset and writes the found
' keys and name back to those globals. A failed lookup shows a message and sets GlbDarExitSub to
' "S" so the calling screen can stop. The form's Caption picks which contract filters apply.
' Objeto_Matrículas_Da_Pessoa ends by calling Objeto_Ler_Funcionario once the user has chosen a
' contract.
Imports VBLibrary
Imports SULibrary

Partial Public Module modGPLIB

    Public Sub Objeto_Consultar_Pelo_txtNmFuncionario(PForm As Object)

        'Funcao:        Consultar_Pelo_txtNmFuncionario
        'Objetivo:      Verificar existencia da chave na tabela de  
        '               Pessoa.
        'Parametros:    PForm
        '
        'Retorno:       GlbDarExitSub

        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.nmPessoa "
        glbSQL = glbSQL & " from Pessoa"
        ' The name test is combined with an equality on CdPessoa, so at most the rows for that one
        ' person code are returned, and only when the stored name sorts at or after
        ' glbnmFuncionario.
        glbSQL = glbSQL & " Where (Pessoa.NmPessoa >= """ & supDuplicaAspas(glbnmFuncionario) & """)"
        glbSQL = glbSQL & " AND (Pessoa.CdPessoa =" & glbCdPessoa & ")"
        ' The five registration screens accept any registered person. Every other screen also
        ' requires at least one Funcionario row for the person, built as an EXISTS subquery.
        If Not (PForm.Caption = "Registro de Pessoa" Or
                PForm.Caption = "Registro de Contrato" Or
                PForm.Caption = "Registro de Dependente" Or
                PForm.Caption = "Evento (Pessoal/Contratual)" Or
                PForm.Caption = "Tempo Anterior") Then
            glbSQL = glbSQL & " and exists(Select cdMatricula from Funcionario"
            glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
            Select Case PForm.Caption
                Case "Rescisão Complementar"
                    ' On this screen only people with a terminated contract qualify.
                    glbSQL = glbSQL & " and not(dtRescisao is null) "
                Case Else
                    ' Unless inactive lookups are enabled, a contract qualifies only if it has no
                    ' termination date or ends on or after glbDtRef. The date is written month
                    ' first inside # delimiters.
                    If Not glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                    End If
            End Select
            glbSQL = glbSQL & ")"
        End If
        glbSQL = glbSQL & " ORDER BY NmPessoa"
        glbSQL = glbSQL & ", Pessoa.cdPessoa"

        ' If the recordset cannot be opened the procedure returns without setting GlbDarExitSub.
        If Not supCreateRecordset(
        glbSQL, 0,
        glbDataBaseEmpresa,
        glbDatabaseEmpresaODBC,
        TipoRecordset.Padrao,
        glbPlataforma,
        GlbSnpPessoa) Then Exit Sub
        If GlbSnpPessoa.EOF Then
            ' Picks the message. A registration screen or a zero code means the person is missing.
            ' Otherwise, if any Funcionario row exists for the person, its contracts were only
            ' filtered out, so the message is "no active contract". If no such row exists, the
            ' person has no contract at all.
            If (PForm.Caption = "Registro de Pessoa" Or
                PForm.Caption = "Registro de Contrato" Or
                PForm.Caption = "Registro de Dependente" Or
                PForm.Caption = "Evento (Pessoal/Contratual)" Or
                PForm.Caption = "Tempo Anterior") Or glbCdPessoa = 0 Then

                supSMsgBox("Pessoa não cadastrada.", vbExclamation)

            Else

                glbSQL = "Select * From Funcionario Where cdPessoa = " & glbCdPessoa

                If supExisteSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then

                    supSMsgBox("Não existe contrato ativo para esta pessoa.", vbExclamation)

                Else

                    supSMsgBox("Não existe contrato para esta pessoa.", vbExclamation)

                End If

            End If
            ' "S" tells the caller to abandon the current action.
            GlbDarExitSub = "S"
            GlbSnpPessoa.Close()
            Exit Sub
        Else
            If glbCdAtivo Then
                ' Moving to the last row and back makes RecordCount count every row before the
                ' first one is read.
                GlbSnpPessoa.MoveLast(0)
                GlbSnpPessoa.MoveFirst()
                If GlbSnpPessoa.RecordCount > 0 Then
                    ' Only when glbCdAtivo is set are the globals overwritten, taking the first
                    ' row by name and then by code.
                    glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
                    glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value
                    GlbSnpPessoa.Close()
                    Exit Sub
                End If
            End If

            GlbSnpPessoa.Close()

        End If
    End Sub

    Public Sub Objeto_Ler_Funcionario(PForm As Object)

        ' A typed value such as "12345-6" becomes "123456". Val then makes it numeric and formats
        ' it with the invariant culture, so no locale separators reach the SQL.
        glbCdMatricula = Replace(glbCdMatricula, "-", "")

        glbSQL = "SELECT * FROM Funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & Val(glbCdMatricula).ToString(Globalization.CultureInfo.InvariantCulture)
        glbSQL = glbSQL & " AND   SqContrato = " & CStr(glbSqContrato)

        If Not supCreateRecordset(
        glbSQL, 0,
        glbDataBaseEmpresa,
        glbDatabaseEmpresaODBC,
        TipoRecordset.Padrao,
        glbPlataforma,
        GlbSnpFuncionario) Then Exit Sub
        'Entra nesta condicao pois o contrato foi removido.
        If GlbSnpFuncionario.EOF Then
            ' Clears the contract keys so the caller is not left holding the key that failed.
            glbCdMatricula = ""
            glbSqContrato = 0
            supSMsgBox("Matrícula/Contrato não cadastrado.", vbExclamation)
            GlbDarExitSub = "S"
            GlbSnpFuncionario.Close()
            Exit Sub
        Else
            If Not GlbSnpFuncionario.EOF Then
                ' The row's person, matricula and contract are checked against the user's lotação
                ' access. When access is allowed, GlbSnpFuncionario stays open on the found row.
                If Not LIB_PermiteLotacao(GlbSnpFuncionario("cdPessoa").Value, False,
                                      GlbSnpFuncionario("cdMatricula").Value, GlbSnpFuncionario("Sqcontrato").Value) Then
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    supSMsgBox("Usuário com acesso restrito por lotação.", vbExclamation)
                    GlbDarExitSub = "S"
                    GlbSnpFuncionario.Close()
                End If
            End If
        End If
    End Sub
    Public Sub Objeto_Ler_Pessoa(PForm As Object)

        'Funcao:        Objeto_Ler_Pessoa
        'Objetivo:      Verificar existencia da Pessoa.
        '               Se existir carrega o nome.
        '               Se não existir Avisa.
        'Parametros:    PForm
        '
        'Retorno:       Nenhum

        glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa

        If Not supCreateRecordset(
        glbSQL, 0,
        glbDataBaseEmpresa,
        glbDatabaseEmpresaODBC,
        TipoRecordset.Padrao,
        glbPlataforma,
        GlbSnpPessoa) Then Exit Sub

        If GlbSnpPessoa.EOF Then
            ' Both person globals are cleared, so the screen cannot show a name for a code that
            ' does not exist.
            glbCdPessoa = 0
            glbnmFuncionario = ""
            supSMsgBox("Pessoa não cadastrada.", vbExclamation)
            GlbSnpPessoa.Close()
            Exit Sub
        Else
            glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value
            GlbSnpPessoa.Close()
        End If
    End Sub

    Public Sub Objeto_Matrículas_Da_Pessoa(parTela As Object)

        'Funcao:        Objeto_Matrículas_Da_Pessoa
        'Objetivo:      Selecionar todas as matriculas ligadas a uma mesma pessoa.
        'Parametros:    parTela
        '
        'Retorno:       GlbSnpFuncionario

        glbSql = "SELECT * FROM Funcionario"
        ' The same caption rules as the person lookup decide which contracts are listed.
        glbSql = glbSql & " WHERE cdPessoa = " & glbCdPessoa
        Select Case parTela.Caption
            Case "Rescisão Complementar"
                glbSQL = glbSQL & " and not(dtRescisao is null) "
            Case Else
                If Not glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                End If
        End Select

        glbSql = glbSql & " ORDER BY CdMatricula, SqContrato"
        If Not supCreateRecordset(
        glbSql, 0,
        glbDataBaseEmpresa,
        glbDatabaseEmpresaODBC,
        TipoRecordset.Padrao,
        glbPlataforma,
        GlbSnpFuncionario) Then Exit Sub
        ' When there are no contracts, the keys are cleared without a message and GlbDarExitSub is
        ' left unchanged.
        If GlbSnpFuncionario.EOF Then
            glbCdMatricula = ""
            glbSqContrato = 0
        Else
            GlbSnpFuncionario.MoveLast(0)
            GlbSnpFuncionario.MoveFirst()

            ' A single contract is taken directly, and the recordset stays open on it.
            If GlbSnpFuncionario.RecordCount = 1 Then
                glbCdMatricula = GlbSnpFuncionario("cdMatricula").Value
                glbSqContrato = GlbSnpFuncionario("Sqcontrato").Value
            Else
                VB6Methods.DoEvents6()

                'Chama a função de carregamento das pessoas
                glbParametro = GlbSnpFuncionario("cdPessoa").Value
                'FUNÇÃO PARA CARREGAR TODAS AS MATRICULAS/CONTRATO DA PESSOA
                ConsultaTabela("Pessoa/Contrato", parTela.Caption)
                ' An empty glbItemSelect means the user picked nothing. Otherwise the matricula
                ' comes from supRetiraRetorno and the contract number from glbItemSelect.
                If glbItemSelect <> "" Then
                    glbCdMatricula = supRetiraRetorno()
                    glbSqContrato = glbItemSelect
                    ' GlbDarExitSub is reset first, so after the call it reflects only
                    ' Objeto_Ler_Funcionario's validation of the chosen contract.
                    GlbDarExitSub = ""
                    Objeto_Ler_Funcionario(parTela)
                Else
                    glbCdMatricula = ""
                    glbSqContrato = 0
                End If
            End If
        End If
    End Sub

    Public Sub Objeto_mskSqContrato_Enter(PForm As Object)

        ' When a matricula is filled in and differs from "9999990", a contract shown as "0"
        ' defaults to "1" as the field gains focus.
        If CObj(PForm).txtCdMatricula.Text <> "9999990" Then
            If CObj(PForm).txtCdMatricula.Text <> "" Then
                If CObj(PForm).mskSqContrato.Text = "0" Then
                    CObj(PForm).mskSqContrato.Text = "1"
                End If
            End If
        End If

    End Sub

    Public Sub Objeto_msksqContrato_KeyDown(PForm As Object, KeyCode As Short)

    End Sub

End Module
