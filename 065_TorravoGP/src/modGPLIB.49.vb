' Four handlers move a person record-navigation form to the previous, first, next or last person
' by name, building a SQL query on the shared glbSQL string and reading it through the shared
' GlbSnpPessoa recordset. Each acts only when its own button holds focus, disables that button
' while it works and re-enables it once the recordset opens. The current position lives in
' glbnmFuncionario and glbCdPessoa, so previous and next depend on these globals being set by an
' earlier move. When the form caption is not one of the three register captions, every query also
' keeps only people with an employee row allowed by LIB_FuncionarioPermissao.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports Torravo.Comum.Extensoes
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports Torravo.Comum.Enumeracao
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Module modGPLIB

    '** INICIO MODULO DO CADASTRO DE PESSOA  ( Register de Pessoa ou Contrato ou Dependente ***


    Public Sub Objeto_cmdPessoaAnterior(ByVal PForm As Object, ByVal PinDependente As Short)
        ' Runs only when the form's ActiveControl6 is the previous button itself, so a focus
        ' change alone cannot trigger a move.
        If PForm.ActiveControl6 Is PForm.cmdPessoaAnterior Then
            PForm.cmdPessoaAnterior.Enabled = False
            ' The typed name becomes the search key, so the user can type part of a name and step
            ' back from there.
            glbnmFuncionario = PForm.txtNmFuncionario.Text

            Screen6.MousePointer = ERROR_BAD_FORMAT

            glbSQL = "SELECT CdPessoa, NmPessoa, DtNascimento, NrCpf, NrIdentidade FROM Pessoa "

            If Trim(glbnmFuncionario) <> "" Then
                ' Takes names at or before the key, including the current one, because rows
                ' sharing the same name are told apart by cdPessoa in the loop below.
                glbSQL = glbSQL & " Where (Pessoa.NmPessoa <= """ & supDuplicaAspas(glbnmFuncionario) & """)"
                ' The three register captions browse every person; any other caption limits the
                ' list to people with a Funcionario row.
                If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Then
                Else
                    glbSQL = glbSQL & " and exists(Select Funcionario.cdMatricula from Funcionario"
                    glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                    glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                    If Not glbHabiltaConsultaDemAtivos Then
                        ' Unless dismissed employees may be listed, keeps only those with no
                        ' dtRescisao or one on or after glbDtRef, written as a #month/day/year#
                        ' date literal.
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                    glbSQL = glbSQL & ")"
                End If
            Else
                If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Then
                Else
                    glbSQL = glbSQL & " where exists(Select Funcionario.cdMatricula from Funcionario"
                    glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                    glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                    If Not glbHabiltaConsultaDemAtivos Then
                        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                    glbSQL = glbSQL & ")"
                End If

            End If

            ' Descending order on both name and code lets a forward-only reader walk backwards
            ' through the list.
            glbSQL = glbSQL & " order by Pessoa.NmPessoa DESC"
            glbSQL = glbSQL & ", Pessoa.cdPessoa DESC"

            ' The Not of the result equals zero only when the call returns True (-1), so any other
            ' result skips everything below, the button and pointer included.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, GlbSnpPessoa)) = 0 Then
                ' No person sorts at or before the key, so the form keeps its current person.
                If GlbSnpPessoa.EOF Then
                    Screen6.MousePointer = 0
                    PForm.cmdPessoaAnterior.Enabled = True

                    Exit Sub
                Else
                    ' The first row is skipped, then the walk stops at the first row with a
                    ' smaller name or a smaller code. Example: current MARIA/10 with rows
                    ' MARIA/12, MARIA/10, LUIS/5 skips MARIA/12, passes MARIA/10 and stops on
                    ' LUIS/5.
                    GlbSnpPessoa.MoveNext()
                    While Not GlbSnpPessoa.EOF
                        If UCase(GlbSnpPessoa("NmPessoa").Value) < UCase(glbnmFuncionario) OrElse (GlbSnpPessoa("cdPessoa").Value < glbCdPessoa) Then
                            Exit While
                        Else
                            GlbSnpPessoa.MoveNext()
                        End If
                    End While
                End If
                ' Running past the end falls back to the last row, which is the lowest name and
                ' code.
                If GlbSnpPessoa.EOF Then
                    GlbSnpPessoa.MoveLast(0)
                End If

                ' The chosen row becomes the shared current position that the next previous or
                ' next move starts from.
                glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
                glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value

                GlbSnpPessoa.Close()

                PForm.txtNmFuncionario.Text = glbnmFuncionario
                PForm.cmdPessoaAnterior.Enabled = True

                If PForm.txtNmFuncionario.Enabled = True Then
                    supVoltaCampo(PForm.txtNmFuncionario)
                End If
                Screen6.MousePointer = 0

            End If
        End If

    End Sub

    Public Sub Objeto_cmdPessoaPrimeira(ByVal PForm As Object, ByVal PinDependente As Short)
        ' The double negative means the Windows focus handle equals this button's handle.
        If Not GetFocus() <> PForm.cmdPessoaPrimeira.hwnd Then
            PForm.cmdPessoaPrimeira.Enabled = False
            glbnmFuncionario = PForm.txtNmFuncionario.Text

            Screen6.MousePointer = ERROR_BAD_FORMAT

            glbSQL = "Select Pessoa.CdPessoa, NmPessoa, DtNascimento, NrCpf, NrIdentidade From Pessoa "
            glbSQL = glbSQL & " Where Pessoa.NmPessoa in"
            ' The subquery picks the smallest name above 'AA' among people who have a Funcionario
            ' row, even for the register captions, and the outer query returns every person with
            ' that name.
            glbSQL = glbSQL & " (Select min(Pessoa.NmPessoa) From Pessoa, Funcionario"
            glbSQL = glbSQL & "  Where Pessoa.NmPessoa > 'AA'"
            glbSQL = glbSQL & "  and Funcionario.cdPessoa = Pessoa.cdPessoa"

            If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Then
                ' Closes only the IN subquery; the other branch writes two parentheses to close
                ' the EXISTS and then the subquery.
                glbSQL = glbSQL & ")"
            Else
                glbSQL = glbSQL & " and exists(Select Funcionario.cdMatricula from Funcionario"
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                If Not glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                End If
                glbSQL = glbSQL & "))"
            End If

            glbSQL = glbSQL & " order by Pessoa.NmPessoa"
            ' Among people sharing the first name, the row read is the one with the lowest
            ' cdPessoa.
            glbSQL = glbSQL & ", Pessoa.cdPessoa"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, GlbSnpPessoa)) = 0 Then

                ' With no rows, glbnmFuncionario still holds the typed text, so the text box is
                ' written back unchanged.
                If Not GlbSnpPessoa.EOF Then

                    glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
                    glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value

                    GlbSnpPessoa.Close()

                End If

                PForm.txtNmFuncionario.Text = glbnmFuncionario
                PForm.cmdPessoaPrimeira.Enabled = True

                If PForm.txtNmFuncionario.Enabled = True Then
                    supVoltaCampo(PForm.txtNmFuncionario)
                End If
                Screen6.MousePointer = 0
            End If

        End If

    End Sub

    Public Sub Objeto_cmdPessoaProxima(ByVal PForm As Object, ByVal PinDependente As Short)
        If Not GetFocus() <> PForm.cmdPessoaProxima.hwnd Then
            PForm.cmdPessoaProxima.Enabled = False
            glbnmFuncionario = PForm.txtNmFuncionario.Text

            Screen6.MousePointer = ERROR_BAD_FORMAT

            glbSQL = "SELECT CdPessoa, NmPessoa, DtNascimento, NrCpf, NrIdentidade FROM Pessoa "
            ' Takes names at or after the key, so the current person is included and is skipped by
            ' the loop.
            glbSQL = glbSQL & " Where (Pessoa.NmPessoa >= """ & supDuplicaAspas(glbnmFuncionario) & """)"

            If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Then
            Else
                glbSQL = glbSQL & " and exists(Select Funcionario.cdMatricula from Funcionario"
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                If Not glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                End If
                glbSQL = glbSQL & ")"
            End If

            glbSQL = glbSQL & " order by Pessoa.NmPessoa"
            glbSQL = glbSQL & ", Pessoa.cdPessoa"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, GlbSnpPessoa)) = 0 Then
                ' RecordCount is the empty check here, where the other handlers test EOF.
                If GlbSnpPessoa.RecordCount > 0 Then
                    GlbSnpPessoa.MoveNext()

                    Do While Not GlbSnpPessoa.EOF
                        ' Stops at the first row with a larger name or a larger code. Example:
                        ' current ANA/3 with rows ANA/3, ANA/8 skips the first row and stops on
                        ' ANA/8.
                        If UCase(GlbSnpPessoa("NmPessoa").Value) > UCase(glbnmFuncionario) OrElse (GlbSnpPessoa("cdPessoa").Value > glbCdPessoa) Then
                            Exit Do
                        Else
                            GlbSnpPessoa.MoveNext()
                        End If
                    Loop
                    ' Past the end the last row is used, so at the end of the list the form stays
                    ' on the highest name and code.
                    If GlbSnpPessoa.EOF Then
                        GlbSnpPessoa.MoveLast(0)
                    End If

                    glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
                    glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value

                    GlbSnpPessoa.Close()

                    Screen6.MousePointer = 0

                    PForm.txtNmFuncionario.Text = glbnmFuncionario
                    PForm.cmdPessoaProxima.Enabled = True

                    If PForm.txtNmFuncionario.Enabled = True Then
                        supVoltaCampo(PForm.txtNmFuncionario)
                    End If
                Else
                    ' With no matching people the button is re-enabled and the form is left as it
                    ' was.
                    Screen6.MousePointer = 0
                    PForm.cmdPessoaProxima.Enabled = True
                    Exit Sub

                End If
            End If
        End If

    End Sub

    Public Sub Objeto_cmdPessoaUltima(ByVal PForm As Object, ByVal PinDependente As Short)
        If Not GetFocus() <> PForm.cmdPessoaUltima.hwnd Then
            PForm.cmdPessoaUltima.Enabled = False
            glbnmFuncionario = PForm.txtNmFuncionario.Text

            Screen6.MousePointer = ERROR_BAD_FORMAT

            glbSQL = "Select Pessoa.CdPessoa, NmPessoa, DtNascimento, NrCpf, NrIdentidade From Pessoa "
            glbSQL = glbSQL & " Where Pessoa.NmPessoa in"
            ' Same as the first-person query but with max, so the highest name above 'AA' among
            ' people with a Funcionario row.
            glbSQL = glbSQL & " (Select max(Pessoa.NmPessoa) From Pessoa, Funcionario"
            glbSQL = glbSQL & "  Where Pessoa.NmPessoa > 'AA'"
            glbSQL = glbSQL & "  and Funcionario.cdPessoa = Pessoa.cdPessoa"

            If PForm.Caption = "Registro de Pessoa" Or PForm.Caption = "Registro de Contrato" Or PForm.Caption = "Registro de Dependente" Then
                glbSQL = glbSQL & ")"
            Else
                glbSQL = glbSQL & " and exists(Select Funcionario.cdMatricula from Funcionario"
                glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
                glbSQL = glbSQL & "  where Funcionario.cdPessoa = Pessoa.cdPessoa"
                If Not glbHabiltaConsultaDemAtivos Then
                    glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) "
                End If
                glbSQL = glbSQL & "))"
            End If

            ' The ascending order on code makes the row read the lowest cdPessoa among people who
            ' share the last name, not the highest.
            glbSQL = glbSQL & " order by Pessoa.NmPessoa"
            glbSQL = glbSQL & ", Pessoa.cdPessoa"


            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordsetForwardOnly, glbPlataforma, GlbSnpPessoa)) = 0 Then
                ' When no row comes back, the position and the text box keep their current values.
                If Not GlbSnpPessoa.EOF Then
                    glbCdPessoa = GlbSnpPessoa("cdPessoa").Value
                    glbnmFuncionario = GlbSnpPessoa("NmPessoa").Value

                    GlbSnpPessoa.Close()
                End If

                PForm.txtNmFuncionario.Text = glbnmFuncionario
                PForm.cmdPessoaUltima.Enabled = True

                If PForm.txtNmFuncionario.Enabled = True Then
                    supVoltaCampo(PForm.txtNmFuncionario)
                End If
                Screen6.MousePointer = 0
            End If

        End If

    End Sub
    '*** FIM  MODULO DO CADASTRO DE PESSOA  ( Register de Pessoa ou Contrato ou Dependente  ***

End Module
