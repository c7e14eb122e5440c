' Maintains the participation bands stored in FaixaParticipacaoEmpresaFaixa for one operator and
' one month-year, both set through Inicializa_Objeto before the form is used. A plan code is
' chosen by typing it, by the lookup button, or by the first/previous/next/last buttons.
' Le_RegFaixaCalculo then loads that plan's bands into the array locTabFaixa. The grid is virtual:
' it reads its cells from that array in Fetch and writes edits back in CellValidate, and row
' insert and delete resize the array. Saving deletes and reinserts the plan's bands inside one
' transaction, and Exclui deletes them all. Plain reads without a recordset argument are consumed
' from glbSnapShot.
Imports VBLibrary
Imports GPExeHTML.modGPExeHTML
Imports SULibrary
Imports SUControls
Imports GPLayouts.modGPLayouts


Friend Class frmFaixaParticipacao
    Inherits frmBase

    ''' <summary>
    ''' Recordset for navigation and saving; each navigation handler closes it once it has copied
    ''' the plan code.
    ''' </summary>
    Dim snpFaixaCalculo As DAORecordset
    Dim snpIntervaloFaixa As DAORecordset
    Dim locAlterou As Short
    Dim locNrsegmento As Short
    Dim locSelecionou As Short
    Dim locLimite As Short
    ''' <summary>
    ''' Band rows shown in grdFaixa: campo1 holds vlDe, campo2 vlAte and campo3 vlValor. Rows live
    ''' at indexes 1 to UBound, slot 0 is never shown, so UBound always equals the grid row count.
    ''' </summary>
    Dim locTabFaixa() As typQualquer
    ''' <summary>
    ''' Loop counter used by excluilinha when it shifts rows down.
    ''' </summary>
    Dim locContador As Short
    ''' <summary>
    ''' Operator and month-year set by Inicializa_Objeto; every query on this form filters on both,
    ''' so they hold Short 0 and the default Date until it runs.
    ''' </summary>
    Dim glfcdOperadora As Short
    Dim glfdtMesAno As Date

    ''' <summary>
    ''' Virtual-grid callback: the grid asks for each cell and gets it from the matching array row,
    ''' with columns 1 to 3 mapping to vlDe, vlAte and vlValor. The last two are trimmed before
    ''' display.
    ''' </summary>
    Private Sub grdFaixa_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles grdFaixa.Fetch
        Try
            Select Case col
                Case 1
                    Value = locTabFaixa(Row).campo1
                Case 2
                    Value = Trim(locTabFaixa(Row).campo2)
                Case 3
                    Value = Trim(locTabFaixa(Row).campo3)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub grdFaixa_Enter() Handles grdFaixa.Enter
        Try
            ' An UBound of 0 means only the unused slot 0 exists, so a blank row is added to give
            ' the user something to type into.
            If VB6ArrayMethods.UBound6(locTabFaixa, 1) = 0 Then
                IncluiNovaLinha()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub grdFaixa_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles grdFaixa.CellValidate
        Try
            Dim locContadorLinha As Short
            ' supValidaCampo decides whether the grid edit is checked at all; when it returns
            ' False the value is not copied into the array.
            If supValidaCampo(grdFaixa) = False Then Exit Sub

            Select Case col
                Case 1

                    If Trim(Value) = "" Then Exit Sub
                    If locTabFaixa(Row).campo1 = Value Then Exit Sub
                    ' A "0" in the first column is ignored below row 1, so a zero lower bound is
                    ' only stored on the first band.
                    If Value = "0" And Row > 1 Then Exit Sub
                    If Trim(Value) <> "" Then
                        ' The new value is stored first so the loop can compare it against every
                        ' other row. On a match it is blanked again and the edit is cancelled, so
                        ' two rows never share the same first-column value.
                        locTabFaixa(Row).campo1 = Value
                        For locContadorLinha = 1 To VB6ArrayMethods.UBound6(locTabFaixa, 1)
                            If locTabFaixa(locContadorLinha).campo1 = locTabFaixa(Row).campo1 And locContadorLinha <> Row Then
                                locTabFaixa(Row).campo1 = ""

                                supSMsgBox("Plano já cadastrado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    Else
                        locTabFaixa(Row).campo1 = ""
                    End If

                Case 2
                    locTabFaixa(Row).campo2 = Value
                Case 3
                    locTabFaixa(Row).campo3 = Value
            End Select

            ' Redraws the grid so it fetches the updated array values.
            grdFaixa.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdPlano_ButtonClick() Handles mskcdPlano.ButtonClick
        Try

            ' Fills the globals read by supConsultaTabela, which shows the lookup list and returns
            ' the chosen code in glbItemSelect.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Planos de Convênio"
            glbNomeTabela = "OperadoraConvenio"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdPlano] [dsPlano]"
            glbRetorno = "cdPlano"
            glbSQL = "Select FaixaParticipacaoEmpresafaixa.CDPlano, OperadoraPlano.dsPlano from FaixaParticipacaoEmpresafaixa, OperadoraPlano"
            glbSQL = glbSQL & " Where FaixaParticipacaoEmpresafaixa.cdoperadora = operadoraplano.cdoperadora"
            glbSQL = glbSQL & " and FaixaParticipacaoEmpresafaixa.cdPlano = operadoraplano.cdPlano"
            glbSQL = glbSQL & " and FaixaParticipacaoEmpresafaixa.CDOPERADORA = " & Val(glfcdOperadora)
            glbSQL = glbSQL & " AND FaixaParticipacaoEmpresafaixa.dtMesAno = #" & glfdtMesAno & "#"
            glbSQL = glbSQL & "     UNION "
            glbSQL = glbSQL & " Select 0 as cdPlano, 'Geral (Todos os Planos)' as dsPlano from FaixaParticipacaoEmpresafaixa"
            glbSQL = glbSQL & " Where cdPlano = 0"
            glbSQL = glbSQL & " and CDOPERADORA = " & Val(glfcdOperadora)
            glbSQL = glbSQL & " AND FaixaParticipacaoEmpresafaixa.dtMesAno = #" & glfdtMesAno & "#"
            glbSQL = glbSQL & " GROUP BY FaixaParticipacaoEmpresafaixa.CDPlano"
            glbSQL = glbSQL & " order by FaixaParticipacaoEmpresafaixa.cdPlano"


            ' Platform 1 passes the DAO database name to the lookup; any other value passes the
            ' ODBC connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
            End If

            supConsultaTabela("", Nothing)
            ' An empty selection means the lookup was dismissed, so focus returns to the code box
            ' and nothing is loaded.
            If glbItemSelect <> "" Then
                mskcdPlano.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdPlano)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            If mskcdPlano.Text <> "" Then
                Le_RegFaixaCalculo()
                supVoltaCampo(grdFaixa)
            Else
                supVoltaCampo(mskcdPlano)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The delete runs inside a transaction that is committed only when supCreateRecordset
        ' reports success. A failure falls through to the Erro handler.
        supBeginTrans()

        ' Removes every band of the current plan for this operator and month in one statement.
        glbSQL = "DELETE from FaixaParticipacaoEmpresaFaixa " & _
         " where cdPlano = " & Val(mskcdPlano.Text)
        glbSQL = glbSQL & " AND cdOperadora = " & Val(glfcdOperadora)
        glbSQL = glbSQL & " AND dtMesAno = #" & glfdtMesAno & "#"

        'Criar o recordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                              TipoRecordset.tpExclusivo, glbPlataforma) Then
        Else
            supCommitTrans()

            supLimpaForm(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If


Erro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro chooses the recovery: 1 retries the failing statement with Resume, and 2
        ' clears the form and leaves.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
        End Select

    End Sub

    Private Sub cmdFaixaCalculoAnterior_Click() Handles cmdFaixaCalculoAnterior.Click
        Try
            Dim locCdPlano As Short
            cmdFaixaCalculoAnterior.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            locCdPlano = Val(mskcdPlano.Text)

            ' Fetches plans below the current code in descending order, so the first row is the
            ' nearest lower plan. Example: plans 0, 3, 7 with 7 shown return 3 then 0.
            glbSQL = "Select * from FaixaParticipacaoEmpresaFaixa " & _
                        "WHERE CDOPERADORA = " & Val(glfcdOperadora) & " AND dtMesAno = #" & glfdtMesAno & "# " & _
                        "and cdPlano < " & Val(mskcdPlano.Text) & " " & _
                        "order by cdPlano DESC"

            'Criar o recordset
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.tpSomenteLeitura, glbPlataforma, _
                                  snpFaixaCalculo) Then
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdFaixaCalculoAnterior.Enabled = True
                Exit Sub
            End If

            If snpFaixaCalculo.EOF Then
                cmdFaixaCalculoAnterior.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' With a plan shown, MovePrevious from the first row lands on BOF and MoveFirst
                ' brings it back, which selects the nearest lower plan; in the example that is 3.
                ' With no code, Val gives 0 and MoveLast takes the lowest qualifying plan.
                If mskcdPlano.Text = "" Then
                    snpFaixaCalculo.MoveLast(0)
                Else
                    snpFaixaCalculo.MovePrevious()
                End If
                If snpFaixaCalculo.BOF Then
                    snpFaixaCalculo.MoveFirst()
                End If
                mskcdPlano.Text = snpFaixaCalculo("cdPlano").Value
                snpFaixaCalculo.Close()
                ' The code box is filled before loading because Le_RegFaixaCalculo reads the plan
                ' code from mskcdPlano.
                Le_RegFaixaCalculo()

                sbbButtonBar.set_ButtonEnabled("Limpa", True)
                ' The code box stays locked after navigation; Limpa_Form unlocks it again.
                mskcdPlano.Enabled = False
                supVoltaCampo(grdFaixa)
                cmdFaixaCalculoAnterior.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo TrataErro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Opens the plan's existing rows only to learn whether any exist, which decides if a
        ' delete must run before inserting.
        glbSQL = "Select * from FaixaParticipacaoEmpresaFaixa " & _
            "where cdPlano = " & Val(mskcdPlano.Text)

        glbSQL = glbSQL & " AND dtMesAno = #" & glfdtMesAno & "# "
        glbSQL = glbSQL & " AND cdOperadora = " & glfcdOperadora

        'Criar o recordset
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                              TipoRecordset.tpExclusivo, glbPlataforma, _
                              snpFaixaCalculo) Then
        Else
            GoTo Erro
        End If

        supBeginTrans()

        ' Saving replaces rather than updates: old bands are deleted and all grid rows are
        ' inserted again, inside the transaction opened above.
        If Not snpFaixaCalculo.EOF Then
            ' apaga o plano
            glbSQL = "DELETE from FaixaParticipacaoEmpresaFaixa " & _
                "where cdPlano = " & Val(mskcdPlano.Text)
            glbSQL = glbSQL & " AND cdOperadora = " & Val(glfcdOperadora)
            glbSQL = glbSQL & " AND dtMesAno = #" & glfdtMesAno & "# "
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                      TipoRecordset.tpExclusivo, glbPlataforma) Then
                GoTo Erro
            End If
        End If

        Dim i As Short
        For i = 1 To VB6ArrayMethods.UBound6(locTabFaixa, 1)
            ' Insertion stops at the first row whose vlDe is blank, so rows after a blank one are
            ' not saved.
            If locTabFaixa(i).campo1 = "" Then Exit For
            glbSQL = "INSERT INTO FaixaParticipacaoEmpresaFaixa ("

            glbSQL = glbSQL & "cdOperadora, "
            glbSQL = glbSQL & "cdPlano, "
            glbSQL = glbSQL & "dtMesAno, "
            glbSQL = glbSQL & "vlDe, "
            glbSQL = glbSQL & "vlAte, "
            glbSQL = glbSQL & "vlValor) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(glfcdOperadora)
            glbSQL = glbSQL & ", " & Val(mskcdPlano.Text)
            glbSQL = glbSQL & ", #" & glfdtMesAno & "#"
            ' Each cell goes through supConverteNumeroFormatoAmericano before it is placed in the
            ' SQL text.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locTabFaixa(i).campo1)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locTabFaixa(i).campo2)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locTabFaixa(i).campo3)
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpExclusivo, glbPlataforma) Then
            Else : GoTo Erro
            End If
        Next

        ' Commits only after every insert succeeded; the form is then cleared, so the user must
        ' reload the plan to see it.
        supCommitTrans()

        supLimpaForm(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            ' Any other result from supVerificaErro leaves without clearing the form.
            Case Else
                Exit Sub
        End Select

TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)

            ' Resets the fields, then sequencia may set the code to 0 when the table is empty, and
            ' focus returns to the code box.
            Limpa_Form()
            sequencia()
            supVoltaCampo(mskcdPlano)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdPrimeiroFaixaCalculo_Click() Handles cmdPrimeiroFaixaCalculo.Click
        Try
            cmdPrimeiroFaixaCalculo.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Top 1 ordered by cdPlano gives the lowest plan with bands for this operator and
            ' month.
            glbSQL = "Select top 1 * from FaixaParticipacaoEmpresaFaixa " & _
                        "WHERE CDOPERADORA = " & Val(glfcdOperadora)

            glbSQL = glbSQL & " AND dtMesAno = #" & glfdtMesAno & "#  " & _
                        " order by cdPlano"

            'Criar o recordset
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.tpSomenteLeitura, glbPlataforma, _
                                  snpFaixaCalculo) Then
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiroFaixaCalculo.Enabled = True
                Exit Sub
            End If

            If snpFaixaCalculo.EOF Then
                cmdPrimeiroFaixaCalculo.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' The form is cleared before the code is set, so the grid and labels from the
                ' previous plan do not remain.
                Limpa_Form()

                mskcdPlano.Text = snpFaixaCalculo("cdPlano").Value

                snpFaixaCalculo.Close()
                Le_RegFaixaCalculo()
                sbbButtonBar.set_ButtonEnabled("Limpa", True)
                mskcdPlano.Enabled = False
                supVoltaCampo(grdFaixa)
                cmdPrimeiroFaixaCalculo.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdProximoFaixaCalculo_Click() Handles cmdProximoFaixaCalculo.Click
        Try
            Dim locCdPlano As Short
            cmdProximoFaixaCalculo.Enabled = False
            locCdPlano = Val(mskcdPlano.Text)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Fetches plans above the current code in ascending order, so the first row is the
            ' nearest higher plan.
            glbSQL = "Select * from FaixaParticipacaoEmpresaFaixa " & _
                        "WHERE CDOPERADORA = " & Val(glfcdOperadora) & " AND dtMesAno = #" & glfdtMesAno & "# " & _
                        "and cdPlano > " & Val(mskcdPlano.Text) & " " & _
                        "order by cdPlano"

            'Criar o recordset
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.tpSomenteLeitura, glbPlataforma, _
                                  snpFaixaCalculo) Then
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximoFaixaCalculo.Enabled = True
                Exit Sub
            End If

            If snpFaixaCalculo.EOF Then
                cmdProximoFaixaCalculo.Enabled = True
                snpFaixaCalculo.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' With no code shown it stays on the first row. Otherwise MoveNext steps past the
                ' first row, and if that runs off the end MoveLast returns to the last row.
                If mskcdPlano.Text = "" Then
                    snpFaixaCalculo.MoveFirst()
                Else
                    snpFaixaCalculo.MoveNext()
                End If
                If snpFaixaCalculo.EOF Then
                    snpFaixaCalculo.MoveLast(0)
                End If
                mskcdPlano.Text = snpFaixaCalculo("cdPlano").Value

                snpFaixaCalculo.Close()
                Le_RegFaixaCalculo()
                sbbButtonBar.set_ButtonEnabled("Limpa", True)
                mskcdPlano.Enabled = False
                supVoltaCampo(grdFaixa)
                cmdProximoFaixaCalculo.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdUltimoFaixaCalculo_Click() Handles cmdUltimoFaixaCalculo.Click
        Try
            cmdUltimoFaixaCalculo.Enabled = False
            Limpa_Form()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Top 1 in descending cdPlano order gives the highest plan with bands for this
            ' operator and month.
            glbSQL = "Select top 1 * from FaixaParticipacaoEmpresaFaixa " & _
                        "WHERE CDOPERADORA = " & Val(glfcdOperadora) & _
                            " AND dtMesAno = #" & glfdtMesAno & "#  " & _
                        "order by cdPlano DESC"

            'Criar o recordset
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.tpSomenteLeitura, glbPlataforma, _
                                  snpFaixaCalculo) Then
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimoFaixaCalculo.Enabled = True
                Exit Sub
            End If

            If snpFaixaCalculo.EOF Then
                cmdUltimoFaixaCalculo.Enabled = True
                snpFaixaCalculo.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                mskcdPlano.Text = snpFaixaCalculo("cdPlano").Value
                snpFaixaCalculo.Close()
                Le_RegFaixaCalculo()

                sbbButtonBar.set_ButtonEnabled("Limpa", True)
                mskcdPlano.Enabled = False
                supVoltaCampo(grdFaixa)
                cmdUltimoFaixaCalculo.Enabled = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' sequencia runs after Limpa_Form so that its "0" default is not wiped. The array is
            ' then reset to just slot 0, leaving the grid empty until a plan is loaded or the grid
            ' is entered.
            locSelecionou = 0

            Limpa_Form()

            sequencia()

            ReDim locTabFaixa(0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Errors are ignored because either recordset may already be closed or may never have been
        ' opened.
        On Error Resume Next

        snpIntervaloFaixa.Close()
        snpFaixaCalculo.Close()

    End Sub

    Private Sub Le_RegFaixaCalculo()
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The array is reset to slot 0 before reading, so a plan with no bands leaves the grid
            ' with zero rows.
            locNrsegmento = 0
            ReDim locTabFaixa(0)

            glbSQL = "Select cdPlano, vlDe, vlAte, vlValor from FaixaParticipacaoEmpresaFaixa " & _
                     "where CDOPERADORA = " & Val(glfcdOperadora)
            glbSQL = glbSQL & " AND dtMesAno = #" & glfdtMesAno & "#  " & _
                     "and cdPlano = " & Val(mskcdPlano.Text)

            ' Without a recordset argument the rows are read from glbSnapShot.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.tpSomenteLeitura, glbPlataforma) Then
            Else
                Exit Sub
            End If

            While Not glbSnapShot.EOF
                ' Each row is appended at UBound + 1, so rows start at 1. Example: three bands
                ' grow UBound from 0 to 3, and the grid gets 3 rows.
                ReDim Preserve locTabFaixa(VB6ArrayMethods.UBound6(locTabFaixa, 1) + 1)

                locTabFaixa(VB6ArrayMethods.UBound6(locTabFaixa, 1)).campo1 = glbSnapShot("vlDe").Value
                locTabFaixa(VB6ArrayMethods.UBound6(locTabFaixa, 1)).campo2 = glbSnapShot("vlAte").Value
                locTabFaixa(VB6ArrayMethods.UBound6(locTabFaixa, 1)).campo3 = glbSnapShot("vlValor").Value

                glbSnapShot.MoveNext()

            End While

            glbSnapShot.Close()
            grdFaixa.Rows = VB6ArrayMethods.UBound6(locTabFaixa, 1)
            ' Enables delete and save even when no band was found, so a new plan can be saved from
            ' an empty grid.
            sbbButtonBar.set_ButtonEnabled("Exclui", True)
            sbbButtonBar.set_ButtonEnabled("Grava", True)

            mskcdPlano.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Empties the code, description and grid, disables save and delete, and unlocks the code box.
    ''' It does not clear locTabFaixa, so callers that need an empty array reset it themselves.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdPlano.Text = ""
            lbldsPlano.Caption = ""
            sbbButtonBar.set_ButtonEnabled("Grava", False)
            sbbButtonBar.set_ButtonEnabled("Exclui", False)
            mskcdPlano.Enabled = True
            grdFaixa.Enabled = True
            grdFaixa.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskcdPlano_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdPlano.KeyDown
        Try
            Dim KeyCod As Integer

            KeyCod = KeyCode

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskcdPlano_Leave() Handles mskcdPlano.Leave
        Try

            ' Leaving the code box for a navigation button skips validation, because those buttons
            ' pick and load their own plan.
            If ActiveControl6 Is cmdProximoFaixaCalculo Then
                Exit Sub
            End If
            If ActiveControl6 Is cmdFaixaCalculoAnterior Then
                Exit Sub
            End If
            If ActiveControl6 Is cmdPrimeiroFaixaCalculo Then
                Exit Sub
            End If
            If ActiveControl6 Is cmdUltimoFaixaCalculo Then
                Exit Sub
            End If

            If supValidaCampo(mskcdPlano) = False Then Exit Sub

            If mskcdPlano.Text = "" Then
                supSMsgBox("Falta informar o plano da faixa de participação!", 48)
                supVoltaCampo(mskcdPlano)
            Else
                ' Code 0 is the general plan, which has no OperadoraPlano row, so its label is set
                ' directly without a lookup.
                If Val(mskcdPlano.Text) = 0 Then
                    lbldsPlano.Caption = "Geral (todos os planos)"
                Else

                    ' Looks up the description in OperadoraPlano for this operator, plan and
                    ' month; no row means the plan is not registered and nothing is loaded.
                    glbSQL = "Select dsPlano from OperadoraPlano " & _
                        "WHERE CDOPERADORA = " & Val(glfcdOperadora) & _
                        " and cdPlano = " & Val(mskcdPlano.Text) & _
                        " and  dtMesAno = #" & glfdtMesAno & "# order by cdPlano"

                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma) Then
                    Else : Exit Sub
                    End If

                    If glbSnapShot.EOF Then
                        supSMsgBox("Plano não cadastrado!", 64)
                        lbldsPlano.Caption = ""
                        supVoltaCampo(mskcdPlano)
                        Exit Sub
                    Else
                        lbldsPlano.Caption = glbSnapShot("dsPlano").Value
                    End If
                End If

            ' Bands load only after the code passed the checks above, both for plan 0 and for a
            ' registered plan.
            Le_RegFaixaCalculo()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sequencia()

        ' Reads at most one row of the whole table only to see whether it has any rows. When it is
        ' empty the code defaults to "0", the general plan.
        glbSQL = "Select top 1 * from FaixaParticipacaoEmpresaFaixa"
        glbSQL = glbSQL & " order by cdOperadora, cdPlano"

        'Criar o recordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSomenteLeitura, glbPlataforma) Then
        Else
            If glbSnapShot.EOF Then
                mskcdPlano.Text = "0"
            End If

            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Stores the operator and month-year that scope every query; it must run before the form loads
    ''' data.
    ''' </summary>
    Public Sub Inicializa_Objeto(ByVal parcdOperadora As Short, ByVal pardtMesAno As Date)

        Try

            glfcdOperadora = parcdOperadora
            glfdtMesAno = pardtMesAno

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one empty row at the end of the array and resizes the grid to match, keeping grid rows
    ''' equal to UBound.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locTabFaixa(VB6ArrayMethods.UBound6(locTabFaixa, 1) + 1)
        grdFaixa.Rows = VB6ArrayMethods.UBound6(locTabFaixa, 1)
        grdFaixa.Refresh(0)

    End Sub
    Private Sub grdFaixae_fetch(ByVal Row As Integer, ByVal col As Short, ByRef Value As String)

        Try

            Select Case col
                Case 1
                    Value = locTabFaixa(Row).campo1
                Case 2
                    Value = Trim(locTabFaixa(Row).campo2)
                Case 3
                    Value = Trim(locTabFaixa(Row).campo3)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub grdFaixa_RowInsert(ByVal Row As Integer) Handles grdFaixa.RowInsert
        Try
            IncluiNovaLinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub grdFaixa_RowDelete(ByVal Row As Integer) Handles grdFaixa.RowDelete
        Try
            ' Row deletion is allowed only while Exclui is enabled, which Le_RegFaixaCalculo sets
            ' after a plan is loaded.
            If sbbButtonBar.get_ButtonEnabled("Exclui") = False Then Exit Sub

            excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub grdFaixa_Leave() Handles grdFaixa.Leave
        Try
            Call supValidaCampo(grdFaixa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub grdFaixae_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal Value As String, ByRef Cancel As Boolean)
        Try
            If supValidaCampo(grdFaixa) = False Then Exit Sub
            Dim locContadorLinha As Short
            Select Case col
                Case 1

                    If Trim(Value) = "" Then Exit Sub
                    If locTabFaixa(Row).campo1 = Value Then Exit Sub
                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        locTabFaixa(Row).campo1 = Value
                        For locContadorLinha = 1 To VB6ArrayMethods.UBound6(locTabFaixa, 1)
                            If locTabFaixa(locContadorLinha).campo1 = locTabFaixa(Row).campo1 And locContadorLinha <> Row Then
                                locTabFaixa(Row).campo1 = ""

                                supSMsgBox("Faixa já cadastrado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    Else
                        locTabFaixa(Row).campo1 = ""
                    End If

                Case 2
                    locTabFaixa(Row).campo2 = Value
                Case 3
                    locTabFaixa(Row).campo3 = Value
            End Select

            grdFaixa.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub excluilinha()

        ' Shifts every row after the selected one down by one slot, then drops the last slot.
        ' Example: with rows 1 to 4 and row 2 selected, row 3 moves to 2, row 4 moves to 3, and
        ' UBound becomes 3.
        If grdFaixa.RowIndex > 0 Then
            For locContador = grdFaixa.RowIndex + 1 To grdFaixa.Rows
                locTabFaixa(locContador - 1) = locTabFaixa(locContador)
            Next locContador
            ReDim Preserve locTabFaixa(VB6ArrayMethods.UBound6(locTabFaixa, 1) - 1)
            ' When the last row is removed a blank one is added, so the grid never drops to zero
            ' rows after a delete.
            If VB6ArrayMethods.UBound6(locTabFaixa, 1) = 0 Then
                IncluiNovaLinha()
            Else
                grdFaixa.Rows = VB6ArrayMethods.UBound6(locTabFaixa, 1)
                grdFaixa.Refresh(0)
            End If
        End If

    End Sub


End Class
