' Keeps an operator's health plans and their per-plan age-band price rows in step with the screen.
' gravaTabelaTemp rewrites a plan's age-band rows for the month in the working table, and the two
' delete routines remove either all of them or a single band. Every statement is keyed by the
' operator code field, the month/year mask and the plan code of the plan grid's current row
' (glfRowIndex), so those must be set before any of them runs. trgPlanoSaude_CellValidate checks
' plan-grid edits into glfTabPlano and loads plan details from OperadoraPlano. funLeitura loads
' the operator header and unlocks the plan grids when a record exists.
#Region "Option Defines"
Option Strict Off
Option Explicit On
#End Region

#Region "Imports"
Imports SULibrary
Imports VBLibrary
#End Region

Partial Public Class clrOperadoraConvenioSaude2

    Inherits SULibrary.SUControlador

#Region "ControlArray"

#End Region

#Region "Rotinas diversas"
    ''' <summary>
    ''' Replaces the stored age bands of the current operator, month and plan with the contents of
    ''' glfTabNovo, deleting first so repeated saves do not pile up duplicate rows.
    ''' </summary>
    Private Sub gravaTabelaTemp()

        ' While glfCarregouFaixa is False, a call writes nothing and only sets the flag, so
        ' nothing is saved until a later call.
        If Not glfCarregouFaixa Then
            glfCarregouFaixa = True
            Exit Sub
        End If

        ' The month/year mask gets day 01 prefixed and is formatted as month/day/year inside #
        ' delimiters, so every row of a month shares one date value. If this delete fails, the
        ' method returns before inserting, which keeps the old rows from being mixed with new
        ' ones.
        If Not supCreateRecordset(String.Format("DELETE FROM {0} 
                         WHERE cdOperadora = {1}
                           AND dtMesAno    = #{2}#
                           AND cdPlano     = {3}", glfTabelaTemp,
                                                        Val(mskcdOperadora.Text),
                                                        VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0),
                                                        Val(glfTabPlano(glfRowIndex).campo1)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Sub
        End If

        ' glfTabNovo is read from index 1 to its upper bound, so index 0 is never written.
        For gliPasso As Short = 1 To VB6ArrayMethods.UBound6(glfTabNovo, 1)

            ' Blank band limits and amounts are stored as 0. The two amount columns go through
            ' supConverteNumeroFormatoAmericano, and the band limits through Val. A failed insert
            ' is not acted on, and the loop moves on to the next band.
            If Not supCreateRecordset(String.Format("INSERT INTO {0} 
                            (
                               cdOperadora,
                               cdPlano,
                               dtMesAno,
                               nrFaixaEtariaDe,
                               nrFaixaEtariaAte,
                               vlMensalidade,
                               vlpercINSS 
                            )
                       VALUES 
                            (
                                 {1}
                               , {2}
                               ,#{3}#
                               , {4}
                               , {5}
                               , {6}
                               , {7}
                            )", {glfTabelaTemp,
                             Val(mskcdOperadora.Text),
                             Val(glfTabPlano(glfRowIndex).campo1),
                             VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0),
                             If(glfTabNovo(gliPasso).campo1 = "", 0, Val(glfTabNovo(gliPasso).campo1)),
                             If(glfTabNovo(gliPasso).campo2 = "", 0, Val(glfTabNovo(gliPasso).campo2)),
                             If(glfTabNovo(gliPasso).campo3 = "", 0, supConverteNumeroFormatoAmericano(glfTabNovo(gliPasso).campo3)),
                             If(glfTabNovo(gliPasso).campo4 = "", 0, supConverteNumeroFormatoAmericano(glfTabNovo(gliPasso).campo4))}), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

            End If

        Next

    End Sub
    ''' <summary>
    ''' Removes every age band of the current operator, month and plan. It uses the same key as the
    ''' delete in gravaTabelaTemp.
    ''' </summary>
    Private Sub gravaTabelaTempExclui()

        If Not supCreateRecordset(String.Format("DELETE FROM {0} 
                         WHERE cdOperadora = {1}
                           And dtMesAno    = #{2}#
                           And cdPlano     = {3}", {glfTabelaTemp,
                                                  Val(mskcdOperadora.Text),
                                                  VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0),
                                                  Val(glfTabPlano(glfRowIndex).campo1)}), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

        End If

    End Sub
    ''' <summary>
    ''' Removes only the band whose starting age matches column 1 of TrueGrid1's current row. Other
    ''' bands of the plan stay.
    ''' </summary>
    Private Sub gravaTabelaTempExcluiNovo()

        If Not supCreateRecordset(String.Format("DELETE FROM {0} 
                             WHERE cdOperadora     = {1}
                               AND dtMesAno        = #{2}#
                               AND cdPlano         =  {3}
                               AND nrFaixaEtariaDe =  {4}", {glfTabelaTemp,
                                                          Val(mskcdOperadora.Text),
                                                          VB6Methods.Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0),
                                                          Val(glfTabPlano(glfRowIndex).campo1),
                                                          Val(glfTabNovo(TrueGrid1.RowIndex).campo1)}), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then

        End If

    End Sub
    ''' <summary>
    ''' Setting Cancel to True rejects the edit. Columns 1 and 2 are required, and columns 3 to 6
    ''' are copied into glfTabPlano without checks.
    ''' </summary>
    Public Sub trgPlanoSaude_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPlanoSaude.CellValidate
        Dim s_cdOperadora As String
        Dim i As Short
        s_cdOperadora = ""
        Try

            If Not supValidaCampo(trgPlanoSaude) Then
                Exit Sub
            End If

            Select Case col

                Case 1 'Código do Plano
                    ' Re-entering the same code returns early, which skips the duplicate scan and
                    ' the database lookups.
                    If glfTabPlano(Row).campo1 = Value Then
                        Exit Sub
                    End If
                    ' A code that already has a description in OperadoraPlano for this operator is
                    ' locked. Only codes not yet saved can be changed.
                    If Val(glfTabPlano(Row).campo1) <> 0 Then
                        If Trim(BuscaInformacaoTabela("GP", "OperadoraPlano", " cdOperadora = " & CStr(Val(mskcdOperadora.Text)) & " and cdPlano = " & CStr(Val(Val(glfTabPlano(Row).campo1))), "dsPlano")) <> "" Then
                            Call supSMsgBox("Não é possível alterar o código de um plano já cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    ' Val makes non-numeric text such as "abc" become 0, so it is rejected as
                    ' missing, just like blank, zero or negative values.
                    If Trim(Value) <> "" And Val(Value) > 0 Then

                        ' The code is stored before the scan so the comparison can use it. On a
                        ' duplicate it is cleared to empty rather than put back to its earlier
                        ' value.
                        glfTabPlano(Row).campo1 = Value

                        For i = 1 To VB6ArrayMethods.UBound6(glfTabPlano, 1)
                            If glfTabPlano(i).campo1 = glfTabPlano(Row).campo1 And i <> Row Then
                                glfTabPlano(Row).campo1 = ""
                                Call supSMsgBox("Plano já cadastrado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Next

                        ' When the plan already exists for this operator, its description and the
                        ' two flag columns are copied into columns 2, 5 and 6. An unknown code
                        ' leaves those columns as they were.
                        s_cdOperadora = BuscaInformacaoTabela("GP", "OperadoraPlano", " cdOperadora = " & CStr(Val(mskcdOperadora.Text)) & " and cdPlano = " & CStr(Val(Value)), "dsPlano")
                        If Trim(s_cdOperadora) <> "" Then
                            glfTabPlano(Row).campo2 = Trim(s_cdOperadora)
                            glfTabPlano(Row).campo5 = BuscaInformacaoTabela("GP", "OperadoraPlano", " cdOperadora = " & CStr(Val(mskcdOperadora.Text)) & " and cdPlano = " & CStr(Val(Value)), "inEmpresaParticipa")
                            glfTabPlano(Row).campo6 = BuscaInformacaoTabela("GP", "OperadoraPlano", " cdOperadora = " & CStr(Val(mskcdOperadora.Text)) & " and cdPlano = " & CStr(Val(Value)), "inProgressaoAutomaticaFaixaEtaria")
                        End If
                    Else
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If

                Case 2 'Nome do Plano
                    If Trim(Value) = "" Then
                        Call supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    glfTabPlano(Row).campo2 = Value

                Case 3
                    glfTabPlano(Row).campo3 = Value

                Case 4
                    glfTabPlano(Row).campo4 = Value

                Case 5
                    glfTabPlano(Row).campo5 = Value

                Case 6
                    glfTabPlano(Row).campo6 = Value

            End Select

            ' Redraws only the edited row so the values filled in from the database appear in the
            ' grid.
            trgPlanoSaude.Refresh(Row)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True only when a record with the typed operator code is found. The initial False
    ''' also stands when the query fails or an exception is handled.
    ''' </summary>
    Private Function funLeitura() As Boolean
        Dim rs_OperadoraConvenio As DAORecordset
        Try

            funLeitura = False

            ' The save button and the operator code field are disabled before the lookup and are
            ' left that way when no record is found.
            sbbButtonBar.Buttons("Grava").Enabled = False
            mskcdOperadora.Enabled = False

            If Not supCreateRecordset(String.Format("SELECT * 
                             FROM OperadoraConvenio 
                            WHERE cdOperadora = {0} 
                         ORDER BY dsOperadora DESC", Val(mskcdOperadora.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rs_OperadoraConvenio) Then
                Exit Function
            End If

            ' With no matching operator the plan grids stay as they were, and the method returns
            ' False.
            If rs_OperadoraConvenio.EOF Then
                Exit Function
            Else

                fraPlano.Enabled = True
                trgPlanoSaude.Enabled = True
                trgPlanoSaudePerc.Enabled = True

                mskdsOperadora.Text = rs_OperadoraConvenio("dsOperadora").Value
                CnpjMask.Text = rs_OperadoraConvenio("nrCNPJ").Value
                AnsMask.Text = rs_OperadoraConvenio("nrANS").Value
                ' Detail controls are enabled only after the header fields have been filled from
                ' the record.
                Call subHabilitaDetalhes(True)

                funLeitura = True

            End If

            rs_OperadoraConvenio.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Function
#End Region
End Class
