' Validates the formula screen's fields as the user leaves them, checking the content code against
' the database table that matches the chosen entry type. The content check reads the entry type
' from cboLancamento, so that combo must be set first. It shares form fields with other parts of
' the class: locSelecionouComponente and locSinalVerba choose the default operation, and
' locIndiceComponente records the accepted grid row. Every lookup builds its query in the shared
' glbSQL global.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrFormula
    Inherits SUControlador

    ''' <summary>
    ''' Grid of formula components. Its RowIndex is saved into locIndiceComponente when a "CD" entry
    ''' passes the grid consistency check.
    ''' </summary>
    Public WithEvents trgComponente As ISUGrid

    ''' <summary>
    ''' Returns -1 both when parMedia is not a known average code and when TipoMediaIncidencia has a
    ''' row for the verba and month count. It returns 0 when no row is found or the query fails.
    ''' Both parameters are ByRef, so the caller's variables are changed. For example, "93" becomes
    ''' 3 and the query filters on cdTipoMedia = 3.
    ''' </summary>
    Private Function Media_VerbaIncidencia(ByRef parVerba, ByRef parMedia) As Short
        Dim RsDAO As DAORecordset
        Dim loclRetorno As Short

        ' Empty inputs become 0. A parMedia of 0 matches no Case, so it returns -1 without
        ' querying.
        If parVerba = "" Then
            parVerba = 0
        End If
        If parMedia = "" Then
            parMedia = 0
        End If

        ' Codes 81/91 and 82/92 both collapse to the same month count, so the query cannot tell
        ' the "geral" variants apart.
        Select Case parMedia
            Case "81" 'Media dos 1 ultimos meses
                parMedia = 1
            Case "91" 'Media geral dos 1 ultimos meses
                parMedia = 1
            Case "82" 'Media dos 2 ultimos meses
                parMedia = 2
            Case "92" 'Media geral dos 2 ultimos meses
                parMedia = 2
            Case "93" 'Media dos 3 ultimos meses
                parMedia = 3
            Case "94" 'Media dos 4 ultimos meses
                parMedia = 4
            Case "95" 'Media dos 5 ultimos meses
                parMedia = 5
            Case Else
                Return (-1)
        End Select

        loclRetorno = 0

        glbSQL = "SELECT * FROM TipoMediaIncidencia"
        ' CLng(Val()) makes the verba numeric, so non-numeric text becomes 0.
        glbSQL = glbSQL & " WHERE cdVerba = " & CLng(Val(parVerba))
        glbSQL = glbSQL & " AND cdTipoMedia = " & parMedia

        ' The recordset is only opened and closed on SUCESSO. A failed query leaves the result at
        ' 0.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpLeitura, glbPlataforma, RsDAO) = SUCESSO Then
            If Not RsDAO.EOF Then
                loclRetorno = -1
            End If
            RsDAO.Close()
        End If

        Return (loclRetorno)
    End Function

    ''' <summary>
    ''' Runs when the content field loses focus and validates it according to the entry type. If
    ''' focus moves to the description or the entry-type combo, it exits so the user can go back
    ''' without being blocked. Each failure shows a message and uses supVoltaCampo to return focus
    ''' to the field.
    ''' </summary>
    Public Sub mskCdConteudo_Leave()
        Dim locRetorno As String

        locRetorno = ""

        Try

            ' For "CD" the operation combo stays disabled until the final grid consistency check
            ' returns "OK".
            If cboLancamento.Text = "CD - Casas Decimais" Then
                cboOperacao.Enabled = False
                Label6.Enabled = False
            End If

            If Me.Form.ActiveControl6 Is txtdsFormula Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cboLancamento Then
                Exit Sub
            End If

            If Not supValidaCampo(mskCdConteudo) Then
                Exit Sub
            End If

            ' The checks below all depend on an entry type being chosen.
            If cboLancamento.ListIndex = -1 Then
                supSMsgBox("Informe o lançamento.", 48)
                supVoltaCampo(cboLancamento)
                Exit Sub
            End If

            ' "CL" always clears the content, so it falls into the empty-content branch, which
            ' accepts it without a message.
            If cboLancamento.Text = "CL - Cargo/Faixa Lançado" Then
                mskCdConteudo.Clear()
            End If

            ' "TR" clamps the content to the range 0..99, so "" becomes "0" and "150" becomes
            ' "99". It then shows the description and skips all other checks.
            If cboLancamento.Text = "TR - Trunca Resultado" Then
                If mskCdConteudo.Text = "" Then
                    mskCdConteudo.Text = "0"
                End If
                If Val(mskCdConteudo.Text) > 99 Then
                    mskCdConteudo.Text = "99"
                End If
                mskCdConteudo.Description = Pesquisa_Descricao_Conteudo("TR", Val(mskCdConteudo.Text))
                Exit Sub
            End If

            ' Empty content is accepted silently for the types listed in the nested Ifs. "CG"
            ' resolves to Pesquisa_Cargo(0), the fixed employee-cargo label, with the first
            ' operation. Every other type gets the mandatory-field message.
            If mskCdConteudo.Text = "" Then
                mskCdConteudo.Description = ""
                If cboLancamento.Text = "CG - Cargo/Faixa Fixado" Then
                    mskCdConteudo.Description = Pesquisa_Cargo(Val(mskCdConteudo.Text))
                    cboOperacao.ListIndex = 0
                Else
                    If cboLancamento.Text = "CL - Cargo/Faixa Lançado" Or cboLancamento.Text = "FS - Faixa Salarial" Or cboLancamento.Text = "AR - Arredondamento" Or cboLancamento.Text = "IR - Imposto de Renda" Or cboLancamento.Text = "IF - INSS Funcionário" Or cboLancamento.Text = "II - INSS IR" Then
                    Else
                        If cboLancamento.Text = "ZP - Zera Positivo" Or cboLancamento.Text = "ZN - Zera Negativo" Or cboLancamento.Text = "QM - Qtde. Mensal" Or cboLancamento.Text = "QI - Qtde. Integral" Or cboLancamento.Text = "HC - Horas Calendário" Then
                        Else
                            If cboLancamento.Text = "VL - Valor Lançado" Then
                            Else
                                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                                supVoltaCampo(mskCdConteudo)
                                VB6Methods.Screen6.MousePointer = 0
                            End If
                        End If
                    End If
                End If
                Exit Sub
            End If

            ' "CD" allows at most 10, so "12" is rejected. Values of 10 or less continue to the
            ' description and grid check at the end.
            If cboLancamento.Text = "CD - Casas Decimais" Then
                If Val(mskCdConteudo.Text) > 10 Then
                    supSMsgBox("Conteúdo não pode ser maior que 10 (" + mskCdConteudo.Text + ").", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            ' For these four types, a zero content counts as empty and is accepted before any
            ' verba lookup.
            If cboLancamento.Text = "ZP - Zera Positivo" Or cboLancamento.Text = "ZN - Zera Negativo" Or cboLancamento.Text = "QM - Qtde. Mensal" Or cboLancamento.Text = "QI - Qtde. Integral" Then
                If mskCdConteudo.Text = "" Or Val(mskCdConteudo.Text) = 0 Then
                    Exit Sub
                End If
            End If

            ' Verba-based types: a blank description means the verba was not found. The verba also
            ' must not be registered as an incidence of the current formula. When no component was
            ' picked from the grid, the operation defaults from locSinalVerba: "-" selects index 1
            ' and anything else selects index 0.
            If cboLancamento.Text = "ZP - Zera Positivo" Or cboLancamento.Text = "ZN - Zera Negativo" Or cboLancamento.Text = "VM - Valor Mensal" Or cboLancamento.Text = "VB - Valor Base" Or cboLancamento.Text = "VI - Valor Integral" Or cboLancamento.Text = "VL - Valor Lançado" Or cboLancamento.Text = "QM - Qtde. Mensal" Or cboLancamento.Text = "QI - Qtde. Integral" Or cboLancamento.Text = "HM - Horas Mensal" Or cboLancamento.Text = "HI - Horas Integral" Or cboLancamento.Text = "VC - Valor Movimento" Or cboLancamento.Text = "HC - Horas Calendário" Or cboLancamento.Text = "VA - Valor Acumulado" Then
                mskCdConteudo.Description = Pesquisa_Verba(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Verba não cadastrada.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If

                If VerificaVerbaIncidencia(mskCdConteudo.Text, mskcdFormula.Text) = -1 Then
                    supSMsgBox("Verba Cadastrada como Incidência de Cálculo.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If

                If Not locSelecionouComponente Then
                    If locSinalVerba = "-" Then
                        cboOperacao.ListIndex = 1
                    Else
                        cboOperacao.ListIndex = 0
                    End If
                End If
            End If

            ' The lookups below share one pattern: the description comes from the matching table,
            ' and a blank description is treated as not registered.
            If cboLancamento.Text = "IE - Indicador Econômico" Then
                mskCdConteudo.Description = Pesquisa_IndicadorEconomico(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Indicador Econômico não cadastrado.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            If cboLancamento.Text = "FT - Faixa de Tempo" Then
                mskCdConteudo.Description = Pesquisa_FaixaTempo(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Faixa de Tempo não cadastrado.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            ' "FC" and "MC" are both checked against the same table through Pesquisa_FaixaCalculo.
            If cboLancamento.Text = "FC - Faixa de Comparação" Or cboLancamento.Text = "MC - Memória de Cálculo" Then
                mskCdConteudo.Description = Pesquisa_FaixaCalculo(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Faixa de Comparação não cadastrada.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            If cboLancamento.Text = "CT - Constante de Cálculo" Then
                mskCdConteudo.Description = Pesquisa_ConstanteCalculo(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Constante de Cálculo não cadastrada.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            ' The operation is forced to the first entry before the lookup, so it stays changed
            ' even when the lookup fails.
            If cboLancamento.Text = "FS - Faixa Salarial" Then
                cboOperacao.ListIndex = 0
                mskCdConteudo.Description = Pesquisa_EstruturaSalarial(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Faixa Salarial não cadastrada.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            If cboLancamento.Text = "CG - Cargo/Faixa Fixado" Then
                cboOperacao.ListIndex = 0
                mskCdConteudo.Description = Pesquisa_Cargo(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Cargo não cadastrado.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            ' "AR" is validated against the constant-of-calculation table, the same lookup that
            ' "CT" uses.
            If cboLancamento.Text = "AR - Arredondamento" Then
                mskCdConteudo.Description = Pesquisa_ConstanteCalculo(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Arredondamento não cadastrado na tabela de Constante de Cálculo.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            If cboLancamento.Text = "QD - Dependentes" Then
                mskCdConteudo.Description = Pesquisa_InstalacaoDependente(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Verba não instalada para dependente.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            If cboLancamento.Text = "FI - Filtro" Then
                mskCdConteudo.Description = Pesquisa_Filtro(mskCdConteudo.Text)
                If Trim(mskCdConteudo.Description) = "" Then
                    supSMsgBox("Filtro não cadastrado.", 48)
                    supVoltaCampo(mskCdConteudo)
                    Exit Sub
                End If
            End If

            ' Final "CD" step, which validates the whole component in the grid. "OK" saves the
            ' grid row, clears the component-picked flag and re-enables the operation. An empty
            ' return shows nothing. Any other text is shown and focus goes back to the entry-type
            ' combo.
            If cboLancamento.Text = "CD - Casas Decimais" Then
                mskCdConteudo.Description = Pesquisa_Descricao_Conteudo("CD", Val(mskCdConteudo.Text))

                locRetorno = Consiste_Componente_Grid()
                If locRetorno = "OK" Then
                    locIndiceComponente = Me.trgComponente.RowIndex
                    locSelecionouComponente = False
                    cboOperacao.Enabled = True
                    Label6.Enabled = True
                Else
                    If locRetorno <> "" Then
                        supSMsgBox(locRetorno, 48)
                        supVoltaCampo(cboLancamento)
                    End If
                End If

            End If
        Catch
            ' Any exception in the validation is handed to supTrataErro. The rest of the checks
            ' are skipped.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The formula code is required and must be non-zero, so both "" and "0" are rejected. Only a
    ''' valid code triggers Le_RegFormula.
    ''' </summary>
    Public Sub mskcdFormula_Leave()
        Try
            If Not supValidaCampo(mskcdFormula) Then
                Exit Sub
            End If
            If mskcdFormula.Text = "" Or Val(mskcdFormula.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskcdFormula)
                Exit Sub
            End If

            Call Le_RegFormula()
        Catch
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A parameter equal to zero returns a fixed label without querying. Otherwise it returns
    ''' dsCargo for the numeric code, or "" when no row is found or the query fails. Callers treat
    ''' "" as not registered.
    ''' </summary>
    Private Function Pesquisa_Cargo(ByVal PParametro) As String
        Dim FastPath As DAORecordset

        If PParametro = 0 Then
            Pesquisa_Cargo = "Cargo do Funcionário"
        Else
            Pesquisa_Cargo = ""
            glbSQL = "SELECT dsCargo FROM Cargo  WHERE cdCargo = " & CLng(Val(PParametro))
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpLeitura, glbPlataforma, FastPath) = SUCESSO Then
                If Not FastPath.EOF Then
                    Pesquisa_Cargo = FastPath("dsCargo").Value
                End If
                FastPath.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the constant's description, or "" when the code has no row or the query fails. The
    ''' code is forced numeric with CLng(Val()).
    ''' </summary>
    Private Function Pesquisa_ConstanteCalculo(ByVal PParametro) As String
        Dim hDB As DAORecordset

        Pesquisa_ConstanteCalculo = ""
        glbSQL = "SELECT DsConstante FROM ConstanteCalculo  WHERE cdConstante = " & CLng(Val(PParametro))

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpLeitura, glbPlataforma, hDB) = SUCESSO Then
            If Not hDB.EOF Then
                Pesquisa_ConstanteCalculo = hDB("dsConstante").Value
            End If
            hDB.Close()
        End If
    End Function

End Class
