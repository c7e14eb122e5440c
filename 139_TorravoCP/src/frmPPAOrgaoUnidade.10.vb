' Part of the form class that edits a PPA's organ, unit and department classification. It sets
' which toolbar buttons show and are enabled for each operation mode, applies the current PPA's
' parameters to the code fields, and routes toolbar clicks to insert, extinguish, alter and undo
' after checking required fields. funControleBotoes reads PPAOrgaoUnidade for the previous and the
' current version to decide whether Desfaz is offered. The shared glbSQL string is rebuilt before
' each query, and the recordset is closed after reading where shown.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns False when a query cannot be opened, because the result is preset to False and only
    ''' set to True after the buttons are configured. lClassifInicio starts True and is cleared only
    ''' when the current version already has matching rows marked 'E'. In modes "A" and "E" that
    ''' flag decides whether Desfaz is offered.
    ''' </summary>
    Public Function funControleBotoes(ByVal parOperacao As String) As Boolean

        Dim rs As DAORecordset
        Dim intOrgao As Short
        Dim intUnidade As Short
        Dim intDepto As Short
        Dim lClassifInicio As Boolean

        lClassifInicio = True
        funControleBotoes = False

        ' Looks at the previous version, for example version 3 when the field holds 4. It filters
        ' on the typed organ and adds the unit and department filters only when those fields are
        ' not empty.
        glbSQL = "Select * from PPAOrgaoUnidade"
        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA & ""
        glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text) - 1

        glbSQL = glbSQL & " And cdOrgao = " & Val(mskcdOrgao.Text)
        If mskcdUnidade.Text <> "" Then
            glbSQL = glbSQL & " And cdUnidade = " & Val(mskcdUnidade.Text)
        End If
        If mskcdDepartamento.Text <> "" Then
            glbSQL = glbSQL & " And cdDepartamento = " & Val(mskcdDepartamento.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Function

        'guarda qual o orgao, unidade e depto foi o ultimo registrado antes da chave atual
        If Not rs.EOF Then

            ' When a previous-version row exists, its codes are kept. Otherwise all three stay 0,
            ' which is the default for Short.
            intOrgao = Val(rs("cdOrgao").Value)
            intUnidade = Val(rs("cdUnidade").Value)
            intDepto = Val(rs("cdDepartamento").Value)
            rs.Close()

        End If

        ' The extra lookup runs only when each of the three stored codes differs from its typed
        ' value. The deepest typed level picks the query: department when it is above 0, otherwise
        ' unit, otherwise organ alone.
        If intOrgao <> Val(mskcdOrgao.Text) Then
            If intUnidade <> Val(mskcdUnidade.Text) Then
                If intDepto <> Val(mskcdDepartamento.Text) Then

                    If (Val(mskcdDepartamento.Text) > 0) Then
                        ' Checks the current version for rows with the stored organ, unit and
                        ' department that are marked idOperacao 'E'. Any such row makes
                        ' lClassifInicio False.
                        glbSQL = "Select DISTINCT idOperacao From PPAOrgaoUnidade"
                        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA & ""
                        glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
                        glbSQL = glbSQL & " And cdOrgao = " & Val(intOrgao)
                        glbSQL = glbSQL & " And cdUnidade = " & Val(intUnidade)
                        glbSQL = glbSQL & " And cdDepartamento = " & Val(intDepto)
                        glbSQL = glbSQL & " And idOperacao  = 'E'"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Function

                        If Not rs.EOF Then
                            lClassifInicio = False
                        End If

                        rs.Close()

                    ElseIf (Val(mskcdUnidade.Text) > 0) Then
                        ' With no department typed, this matches any non-zero department under the
                        ' stored organ and unit in the current version.
                        glbSQL = "Select DISTINCT idOperacao From PPAOrgaoUnidade"
                        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA & ""
                        glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
                        glbSQL = glbSQL & " And cdOrgao = " & Val(intOrgao)
                        glbSQL = glbSQL & " And cdUnidade = " & Val(intUnidade)
                        glbSQL = glbSQL & " And cdDepartamento <> 0"
                        glbSQL = glbSQL & " And idOperacao  = 'E'"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Function

                        If Not rs.EOF Then
                            lClassifInicio = False
                        End If

                        rs.Close()
                    Else
                        ' With neither unit nor department typed, this matches any unit above 0
                        ' under the stored organ.
                        glbSQL = "Select DISTINCT idOperacao From PPAOrgaoUnidade"
                        glbSQL = glbSQL & " Where cdChavePrimaria = " & glbDadosPPA.cdPPA & ""
                        glbSQL = glbSQL & " And nrVersao = " & Val(mskNrVersao.Text)
                        glbSQL = glbSQL & " And cdOrgao = " & Val(intOrgao)
                        glbSQL = glbSQL & " And cdUnidade > 0"
                        glbSQL = glbSQL & " And idOperacao  = 'E'"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbOpenDynaset, glbPlataforma, rs) Then Exit Function

                        If Not rs.EOF Then
                            lClassifInicio = False
                        End If

                        rs.Close()

                    End If

                End If
            End If
        End If

        Select Case parOperacao

            ' Insert mode shows only Grava, Limpa and Desfaz, all enabled.
            Case "I" ''Inserir

                sbbButtonBar.ButtonVisible("Grava") = True
                sbbButtonBar.ButtonEnabled("Grava") = True

                sbbButtonBar.ButtonVisible("Exclui") = False

                sbbButtonBar.ButtonVisible("Insere") = False
                sbbButtonBar.ButtonVisible("Altera") = False
                sbbButtonBar.ButtonVisible("Extingue") = False

                sbbButtonBar.ButtonVisible("Limpa") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True

                sbbButtonBar.ButtonVisible("Desfaz") = True
                sbbButtonBar.ButtonEnabled("Desfaz") = True

                sbbButtonBar.ButtonVisible("Bloqueado") = False

            ' Alter mode offers Altera and Limpa. Desfaz is hidden when the current version
            ' already has a matching 'E' row.
            Case "A"

                sbbButtonBar.ButtonVisible("Grava") = False
                sbbButtonBar.ButtonVisible("Exclui") = False
                sbbButtonBar.ButtonVisible("Insere") = False

                sbbButtonBar.ButtonVisible("Altera") = True
                sbbButtonBar.ButtonEnabled("Altera") = True

                sbbButtonBar.ButtonVisible("Extingue") = False

                sbbButtonBar.ButtonVisible("Limpa") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True


                If Not lClassifInicio Then
                    sbbButtonBar.ButtonVisible("Desfaz") = False
                    sbbButtonBar.ButtonEnabled("Desfaz") = False
                Else
                    sbbButtonBar.ButtonVisible("Desfaz") = True
                    sbbButtonBar.ButtonEnabled("Desfaz") = True
                End If

                sbbButtonBar.ButtonVisible("Bloqueado") = False

            ' Mode "E" offers only Limpa, plus Desfaz under the same lClassifInicio rule as mode
            ' "A".
            Case "E"

                sbbButtonBar.ButtonVisible("Grava") = False
                sbbButtonBar.ButtonVisible("Exclui") = False
                sbbButtonBar.ButtonVisible("Insere") = False

                sbbButtonBar.ButtonVisible("Altera") = False
                sbbButtonBar.ButtonVisible("Extingue") = False

                sbbButtonBar.ButtonVisible("Limpa") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True

                If Not lClassifInicio Then
                    sbbButtonBar.ButtonVisible("Desfaz") = False
                    sbbButtonBar.ButtonEnabled("Desfaz") = False
                Else
                    sbbButtonBar.ButtonVisible("Desfaz") = True
                    sbbButtonBar.ButtonEnabled("Desfaz") = True
                End If

                sbbButtonBar.ButtonVisible("Bloqueado") = False

            ' Mode "O" offers Altera, Extingue and Limpa, and always hides Desfaz.
            Case "O"
                sbbButtonBar.ButtonVisible("Grava") = False
                sbbButtonBar.ButtonVisible("Exclui") = False
                sbbButtonBar.ButtonVisible("Insere") = False

                'FID - 2924 - 24/11/2009 - Permissão para Alterar 
                sbbButtonBar.ButtonVisible("Altera") = True
                sbbButtonBar.ButtonEnabled("Altera") = True

                'FID - 2924 - 24/11/2009 - Permissão para Extinguir
                sbbButtonBar.ButtonEnabled("Altera") = True
                sbbButtonBar.ButtonVisible("Extingue") = True
                sbbButtonBar.ButtonEnabled("Extingue") = True

                sbbButtonBar.ButtonVisible("Limpa") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True
                sbbButtonBar.ButtonVisible("Desfaz") = False

                sbbButtonBar.ButtonVisible("Bloqueado") = False

            ' Any other mode value, including an empty string, falls back to the idle layout,
            ' where only Insere and Limpa can be used.
            Case Else

                sbbButtonBar.ButtonVisible("Grava") = False
                sbbButtonBar.ButtonVisible("Exclui") = False
                sbbButtonBar.ButtonVisible("Insere") = True
                sbbButtonBar.ButtonEnabled("Insere") = True
                sbbButtonBar.ButtonVisible("Altera") = False
                sbbButtonBar.ButtonVisible("Extingue") = False

                sbbButtonBar.ButtonVisible("Limpa") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True

                sbbButtonBar.ButtonVisible("Desfaz") = False
                sbbButtonBar.ButtonVisible("Bloqueado") = False

        End Select

        funControleBotoes = True

    End Function

    Private Sub mskDsOrgao_Leave() Handles mskDsOrgao.Leave

        ' The text is reassigned to itself only when the field passes supValidaCampo and is also
        ' filled.
        If supValidaCampo(mskDsOrgao) Then

            'se o dado informado for preenchido e valido entao
            If supCampoPreenchido(mskDsOrgao) Then

                Me.mskDsOrgao.Text = Me.mskDsOrgao.Text

            End If

        End If

    End Sub


    ''' <summary>
    ''' Applies the current PPA's parameters to the form. When the parameter lookup fails, nothing
    ''' changes. When it returns no row, the recordset is closed and the fields are left as they
    ''' were.
    ''' </summary>
    Private Sub subUtilizaDepartamento()

        Dim rs As DAORecordset

        If funBuscaParametrosPPAVigente(glbDadosPPA.cdPPA, rs) Then

            If Not rs.EOF Then
                'formata a mascara nrMascaraUnidade
                Me.mskcdUnidade.Mask = VB6Methods.String6(CInt(rs("nrMascaraUnidade").Value), "#")

                ' Only the exact value "S" turns the department field on. In that case it takes
                ' its label, with a trailing colon, and its digit mask from the parameters. In the
                ' other branch the field is hidden, but glfUtilizaDepartamento is not reset here.
                If rs("IdUsaDepartamento").Value = "S" Then
                    glfUtilizaDepartamento = True
                    Me.mskcdDepartamento.Caption = Trim(rs("dsDeptoReduzido").Value) & ":"
                    Me.mskcdDepartamento.Mask = VB6Methods.String6(CInt(rs("nrMascaraDepartamento").Value), "#")
                    Me.Caption = "Classificação Institucional"
                    If Me.mskcdDepartamento.Enabled = False Then
                        Me.mskcdDepartamento.Enabled = True
                    End If
                    Me.mskcdDepartamento.Visible = True
                Else
                    Me.mskcdDepartamento.Visible = False
                End If
            End If

            rs.Close()

        End If

    End Sub
    ''' <summary>
    ''' Toolbar clicks are ignored while Bloqueado is executing. Otherwise the first executing
    ''' button in the order Insere, Extingue, Altera, Desfaz decides the action.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If Not sbbButtonBar.Buttons("Bloqueado").IsExecuting Then

            If sbbButtonBar.Buttons("Insere").IsExecuting Then

                ' Insert requires the managing-unit code and the organ description. On a missing
                ' value it shows an information message (style 64) and returns focus to the field.
                If mskcdUnidadeGestora.Text = "" Then
                    supSMsgBox("Campo com conteúdo obrigatório!", 64)
                    supVoltaCampo(mskcdUnidadeGestora)
                    Exit Sub
                End If

                If mskDsOrgao.Text = "" Then
                    supSMsgBox("Campo com conteúdo obrigatório!", 64)
                    supVoltaCampo(mskDsOrgao)
                    Exit Sub
                End If
                SubInserir()

            ElseIf sbbButtonBar.Buttons("Extingue").IsExecuting Then

                ' Extinction needs funVerificaOrgaoUnidade to pass and then a Yes answer. Style 36
                ' is a Yes/No question box, and 6 is the Yes result.
                If funVerificaOrgaoUnidade() Then
                    If supFMsgBox("M0052 - Confirma Extinção deste Registro?", 36, 0) = 6 Then
                        SubExtinguir()
                    End If
                End If

            ElseIf sbbButtonBar.Buttons("Altera").IsExecuting Then

                ' Alter checks the managing unit, the version and the description in that order,
                ' stopping at the first empty one. An empty version is passed to supValidaCampo
                ' rather than supVoltaCampo. An empty description only shows a message.
                If mskcdUnidadeGestora.Text = "" Then
                    supSMsgBox("Campo com conteúdo obrigatório!", 64)
                    supVoltaCampo(mskcdUnidadeGestora)
                    Exit Sub
                End If

                ' Verifica se esta preenchido os a Versao
                If mskNrVersao.Text = "" Then
                    supSMsgBox("Campo com conteúdo obrigatório", 64)
                    supValidaCampo(mskNrVersao)
                    Exit Sub
                End If

                If mskDsOrgao.Text = "" Then
                    supSMsgBox("Informe uma Descrição!", 64)
                    Exit Sub
                End If

                SubAlterar()

            ElseIf sbbButtonBar.Buttons("Desfaz").IsExecuting Then

                ' Undo needs no field checks and goes straight to SubDesfazerOperacao.
                SubDesfazerOperacao()

            End If

        End If

    End Sub

End Class
