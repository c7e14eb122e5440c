Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modGPLIB

    ''' <summary>
    ''' Finds the contracts of the registration in glbCdMatricula (Funcionario). A single one is
    ''' taken as it is; with several the user picks one from the contract list. glbSqContrato holds
    ''' the contract; a registration with no contract, or a list closed without a choice, leaves
    ''' glbSqContrato at 0 and GlbDarExitSub at "S".
    ''' </summary>
    Public Sub Objeto_Relacionar_Contratos_Da_Matrícula(ByVal PForm As Object)
        Dim locContratos As DAORecordset = Nothing
        Dim locSQL As String
        Dim locValores As New List(Of Object)

        glbCdMatricula = Replace(glbCdMatricula, "-", "")
        glbSqContrato = 0

        locSQL = "SELECT sqContrato FROM Funcionario WHERE cdMatricula = ?"
        locValores.Add(Val(glbCdMatricula))
        ' Terminated contracts are listed only where the consultation of dismissed employees is on
        ' (as the person's contracts are), or for the complementary termination.
        If Not glbHabiltaConsultaDemAtivos And CStr(PForm.Caption) <> "Rescisão Complementar" Then
            locSQL = locSQL & " AND (dtRescisao IS NULL OR dtRescisao >= ?)"
            locValores.Add(CDate(glbDtRef))
        End If
        locSQL = locSQL & " ORDER BY sqContrato"
        If Not supConsultaSQLParametros(locSQL, glbDatabaseEmpresaODBC, locContratos, locValores.ToArray()) Then
            GlbDarExitSub = "S"
            Exit Sub
        End If

        If locContratos.EOF Then
            locContratos.Close()
            supSMsgBox("Matrícula não cadastrada.", vbExclamation)
            GlbDarExitSub = "S"
        ElseIf locContratos.RecordCount = 1 Then
            glbSqContrato = locContratos("sqContrato").Value
            locContratos.Close()
        Else
            locContratos.Close()
            glbParametro = Val(glbCdMatricula)
            ConsultaTabela("Contrato", CStr(PForm.Caption))
            If glbItemSelect <> "" Then
                glbSqContrato = Val(glbItemSelect)
            Else
                GlbDarExitSub = "S"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the registration typed in the form's txtCdMatricula: its contract (the one in
    ''' mskSqContrato, else the one found for it), the employee, who leaves GlbSnpFuncionario open
    ''' on its row, and the person, whose name goes to txtNmFuncionario. Any failure leaves
    ''' GlbDarExitSub at "S".
    ''' </summary>
    Public Sub Objeto_Consistir_Campo_TxtCdMatricula(ByVal PForm As Object)
        GlbDarExitSub = ""
        glbCdMatricula = Replace(CStr(PForm.txtCdMatricula.Text), "-", "")
        If Val(glbCdMatricula) = 0 Then
            GlbDarExitSub = "S"
            Exit Sub
        End If

        glbSqContrato = Val(PForm.mskSqContrato.Text)
        If glbSqContrato = 0 Then
            Objeto_Relacionar_Contratos_Da_Matrícula(PForm)
            If GlbDarExitSub <> "" Then Exit Sub
            PForm.mskSqContrato.Text = CStr(glbSqContrato)
        End If

        Objeto_Ler_Funcionario(PForm)
        If GlbDarExitSub <> "" Then Exit Sub

        glbCdPessoa = GlbSnpFuncionario("cdPessoa").Value
        Objeto_Ler_Pessoa(PForm)
        PForm.txtNmFuncionario.Text = glbnmFuncionario
    End Sub

    ''' <summary>
    ''' Checks the contract typed in the form's mskSqContrato for the registration in
    ''' txtCdMatricula, as the employee and person it reads: True when it exists and the user may
    ''' see it (glbCdMatricula, glbSqContrato and glbCdPessoa then hold it); otherwise False, with
    ''' GlbDarExitSub at "S" and the focus back on the contract.
    ''' </summary>
    Public Function Objeto_msksqContrato_Leave(ByVal PForm As Object, ByVal NomeForm As String) As Boolean
        GlbDarExitSub = ""
        glbCdMatricula = Replace(CStr(PForm.txtCdMatricula.Text), "-", "")
        glbSqContrato = Val(PForm.mskSqContrato.Text)
        If Val(glbCdMatricula) = 0 Or glbSqContrato = 0 Then
            GlbDarExitSub = "S"
            Return False
        End If

        Objeto_Ler_Funcionario(PForm)
        If GlbDarExitSub <> "" Then
            supVoltaCampo(PForm.mskSqContrato)
            Return False
        End If
        glbCdPessoa = GlbSnpFuncionario("cdPessoa").Value
        GlbSnpFuncionario.Close()

        Objeto_Ler_Pessoa(PForm)
        If NomeForm <> "Dependente" Then
            PForm.txtNmFuncionario.Text = glbnmFuncionario
        End If
        Return True
    End Function

End Module
