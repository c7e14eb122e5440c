' Implements the "previous" and "first" employee navigation buttons on registration forms, which
' are passed in late-bound as PForm. Each routine reads the current name, registration number and
' contract sequence from the form's text boxes and builds a SQL string in glbSQL, with the
' permission fragment from LIB_FuncionarioPermissao. It opens the result with supCreateRecordset
' into the shared GlbSnpFuncionario recordset. The chosen row is copied into the globals
' glbCdPessoa, glbnmFuncionario, glbCdMatricula and glbSqContrato, and then written back to the
' form. The button is disabled while a lookup runs and enabled again when a result, or no result,
' comes back.
Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6.Constants
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Apresentacao
Imports System.Reflection
Imports System.Windows.Forms.Form
Imports GP.Extensoes
Imports GP.Dominio.MensagensSistema
Imports GP.Toast
Imports GARMETIX.GP.Utils
Imports GP.Global
Imports System.Windows.Forms

Partial Public Module modGPLIB


    ''' <summary>
    ''' Finds the employee just before the one on the form, by walking a list sorted by name,
    ''' registration number and contract in descending order.
    ''' </summary>
    Public Sub Objeto_cmdFuncionarioAnterior(ByVal PForm As Object, ByVal PinDependente As Short)

        '*****************************************************************************
        'Objetivo: Rotina chamada para procurar a matricula do Funcionario
        'Parametros:
        'Retorno:
        '*****************************************************************************

        CObj(PForm).cmdFuncionarioAnterior.Enabled = False
        glbnmFuncionario = CObj(PForm).txtNmFuncionario.Text

        '--------------------------------------------------------------------------------------
        'Inicio - 14/10/2003
        'Nesta alteracao verificamos se a matricula ja esta no formato eSocial ou seja :
        '     AAAAAA-DV ao inves de AADV, por causa da deteccao, nao modificada, 
        '     do tamnho daa matricula por causa do hífen
        '
        GlblocLen = InStr(1, CObj(PForm).txtCdMatricula.Text, "-")
        If GlblocLen <> 0 Then
            ' Removes the hyphen while keeping the check digit, so "123456-7" (length 8) becomes
            ' "123456" plus "7", giving "1234567". Text without a hyphen leaves glbCdMatricula at
            ' whatever value it held before.
            glbCdMatricula = Mid(CObj(PForm).txtCdMatricula.Text, 1, VB6Methods.Len6(CObj(PForm).txtCdMatricula.Text) - 2) & Mid(CObj(PForm).txtCdMatricula.Text, VB6Methods.Len6(CObj(PForm).txtCdMatricula.Text), 1)
        End If
        'Fim - 14/10/2003
        '---------------------------------------------------------------------------------------


        glbSqContrato = Val(CObj(PForm).mskSqContrato.Text)


        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT
        glbSQL = "Select Funcionario.CdMatricula, Funcionario.SqContrato, NmPessoa, Pessoa.CdPessoa"

        glbSQL = glbSQL & " from Pessoa, Funcionario"
        glbSQL = glbSQL + LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

        ' With a name present, only names at or below it are fetched. Embedded quotes are doubled
        ' by supDuplicaAspas before the name goes into the double-quoted literal.
        If Trim(glbnmFuncionario) <> "" Then
            'Demanda 121

            glbSQL = glbSQL & " Where (Pessoa.NmPessoa <= """ & supDuplicaAspas(glbnmFuncionario) & """)"

            glbSQL = glbSQL & " and Funcionario.CdPessoa = Pessoa.cdPessoa "
        Else
            glbSQL = glbSQL & " Where Funcionario.CdPessoa = Pessoa.cdPessoa "
        End If

        ' Unless glbHabiltaConsultaDemAtivos is set, employees whose termination date is before
        ' glbDtRef are left out. The date is written month first between # delimiters.
        If Not glbHabiltaConsultaDemAtivos Then
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        ' Forms other than the three registration screens also require the person to have at least
        ' one contract that passes the permission and termination filters.
        If Not (PForm.Caption = "Registro de Pessoa" _
            Or PForm.Caption = "Registro de Contrato" _
            Or PForm.Caption = "Registro de Dependente") Then

            glbSQL = glbSQL & " and exists(Select Funcionario.cdMatricula from Funcionario"
            glbSQL = glbSQL + LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
            glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
            If Not glbHabiltaConsultaDemAtivos Then
                glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
            End If
            glbSQL = glbSQL & ")"
        End If

        glbSQL = glbSQL & " order by Pessoa.NmPessoa DESC"
        glbSQL = glbSQL & ", Funcionario.CdMatricula DESC, Funcionario.SqContrato DESC"
        ' The block runs only when the result of supCreateRecordset, negated, equals zero, which
        ' is the case when it reports True (-1).
        If (Not supCreateRecordset(glbSQL, NUMERICO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SNAPSHOT, glbPlataforma, GlbSnpFuncionario)) = 0 Then
            If Not GlbSnpFuncionario.EOF Then
                ' The first row is the highest entry at or below the current name, which is
                ' treated as the current employee, so it is skipped.
                GlbSnpFuncionario.MoveNext()
                Do While Not GlbSnpFuncionario.EOF
                    ' The loop stops at the first row that comes lower than the current one. For
                    ' example, with Maria, 1234567, contract 2 on the form, the next row Maria,
                    ' 1234567, contract 1 matches the third condition.
                    If GlbSnpFuncionario!NmPessoa.Value < glbnmFuncionario OrElse GlbSnpFuncionario!cdMatricula.Value < Val(glbCdMatricula) _
                    OrElse (GlbSnpFuncionario!cdMatricula.Value = Val(glbCdMatricula) And GlbSnpFuncionario!Sqcontrato.Value < glbSqContrato) Then
                        Exit Do
                    End If
                    GlbSnpFuncionario.MoveNext()
                Loop
                If GlbSnpFuncionario.EOF Then
                    ' When no row is lower, the last row is taken, so the lookup stops at the
                    ' lowest entry.
                    GlbSnpFuncionario.MoveLast(0)
                End If
                ' The globals are updated only here. An empty result leaves them and the form
                ' unchanged.
                glbCdPessoa = GlbSnpFuncionario!cdPessoa.Value
                glbnmFuncionario = GlbSnpFuncionario!NmPessoa.Value
                glbCdMatricula = GlbSnpFuncionario!cdMatricula.Value
                glbSqContrato = GlbSnpFuncionario!Sqcontrato.Value
                GlbSnpFuncionario.Close()

                VB6Methods.Screen6.MousePointer = 0

                CObj(PForm).txtNmFuncionario.Text = glbnmFuncionario
                'Início - 16/01/2003
                CObj(PForm).txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                'Fim - 16/01/2003
                CObj(PForm).mskSqContrato.Text = glbSqContrato
                CObj(PForm).cmdFuncionarioAnterior.Enabled = True
                If CObj(PForm).mskSqContrato.Enabled = True Then
                    ' Focus returns to the contract field only if it is enabled.
                    Call supVoltaCampo(CObj(PForm).mskSqContrato)
                End If
            Else
                CObj(PForm).cmdFuncionarioAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the employee with the alphabetically lowest name into the form.
    ''' </summary>
    Public Sub Objeto_cmdFuncionarioPrimeiro(ByVal PForm As Object, ByVal PinDependente As Short)
        '*****************************************************************************
        'Objetivo: Rotina chamada para procurar pela matricula mais baixa do contrato
        'Parametros:
        'Retorno:
        '*****************************************************************************
        CObj(PForm).cmdFuncionarioPrimeiro.Enabled = False
        glbnmFuncionario = CObj(PForm).txtNmFuncionario.Text
        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT
        'Demanda 121

        glbSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, NmPessoa, Pessoa.CdPessoa"
        glbSQL = glbSQL & " FROM Pessoa, Funcionario "

        glbSQL = glbSQL + LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

        glbSQL = glbSQL & " where Funcionario.CdPessoa = Pessoa.cdPessoa "
        If Not glbHabiltaConsultaDemAtivos Then
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        ' The subquery returns the single minimum name. The outer query then returns every
        ' contract under that name that passes the outer filters.
        glbSQL = glbSQL & " and Pessoa.NmPessoa in"

        glbSQL = glbSQL & " (Select min(Pessoa.NmPessoa) From Pessoa, Funcionario"

        glbSQL = glbSQL + LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

        ' Names that sort at or above 'ZZ' are never chosen as the first name.
        glbSQL = glbSQL & "  Where Pessoa.NmPessoa < 'ZZ'"
        glbSQL = glbSQL & "  and Funcionario.cdPessoa = Pessoa.cdPessoa"

        ' The three registration screens skip the termination filter inside the subquery. Other
        ' forms apply it there as well as in the outer query.
        If PForm.Caption = "Registro de Pessoa" _
            Or PForm.Caption = "Registro de Contrato" _
            Or PForm.Caption = "Registro de Dependente" Then
            glbSQL = glbSQL & ")"

        Else
            If Not glbHabiltaConsultaDemAtivos Then
                glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
            End If
            glbSQL = glbSQL & ")"
        End If
        ' The query has no ORDER BY, so when several contracts share the minimum name, the row
        ' read is whichever one the driver returns first.
        If (Not supCreateRecordset(glbSQL, NUMERICO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SNAPSHOT, glbPlataforma, GlbSnpFuncionario)) = 0 Then

            If GlbSnpFuncionario.EOF Then
                GlbSnpFuncionario.Close()
                VB6Methods.Screen6.MousePointer = 0
                CObj(PForm).cmdFuncionarioPrimeiro.Enabled = True
                ' Unlike the normal path, focus moves to the contract field here without checking
                ' whether it is enabled.
                Call supVoltaCampo(CObj(PForm).mskSqContrato)
                Exit Sub
            End If
            glbCdPessoa = GlbSnpFuncionario!cdPessoa.Value
            glbnmFuncionario = GlbSnpFuncionario!NmPessoa.Value
            glbCdMatricula = GlbSnpFuncionario!cdMatricula.Value
            glbSqContrato = GlbSnpFuncionario!Sqcontrato.Value
            GlbSnpFuncionario.Close()
            VB6Methods.Screen6.MousePointer = 0
            CObj(PForm).txtNmFuncionario.Text = glbnmFuncionario
            ' These three screens show the registration number without the hyphen mask. All other
            ' screens show it as "######-#".
            If PForm.Caption = "Ficha Financeira do Plano de Saúde" _
            Or PForm.Caption = "Beneficiários do Plano de Saúde" _
            Or PForm.Caption = "Lançamento de Despesas" Then
                CObj(PForm).txtCdMatricula.Text = glbCdMatricula
            Else
                CObj(PForm).txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
            End If

            CObj(PForm).mskSqContrato.Text = glbSqContrato
            CObj(PForm).cmdFuncionarioPrimeiro.Enabled = True
            If CObj(PForm).mskSqContrato.Enabled = True Then
                Call supVoltaCampo(CObj(PForm).mskSqContrato)
            End If
        End If

    End Sub

End Module
