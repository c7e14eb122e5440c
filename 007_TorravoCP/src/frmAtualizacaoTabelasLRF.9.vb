' Partial form code that rebuilds LRF link tables and lays out the form's option frames.
' GastosComPessoal_2022 turns each ticked checkbox into a delete-then-reinsert pass over personnel
' expense links. funRelacionamentoReceita empties RelLRFRCLAnalitica and refills it with fixed
' rows while advancing ProgressBar. The Limpa handler resets the checkboxes and the bar.
' AjustaFrames stacks the visible frames accepted by EhParaAjustarFrame in tab order and sizes the
' form around them. The methods share the global glbSQL string, glbDtMovimento and the ProgressBar
' control.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Handles four optional categories in a fixed order, each gated by its checkbox: 1, 3, 5 and
    ''' 4. The same code goes to subExcluirGastosPessoal as its last argument and to
    ''' funInsereRelacionamentoDespesaPessoal as its first. A category's delete always runs before
    ''' its inserts. If any insert returns False the Sub exits at once, so that category is left
    ''' part-filled after its delete and every later category is not touched.
    ''' </summary>
    Private Sub GastosComPessoal_2022()
        Dim lstContas As New List(Of String)
        Dim lstGastosComPessoal As List(Of Gastos_Com_Pessoal)
        Dim lstFiltradaGP As List(Of Gastos_Com_Pessoal)
        Dim ano As Int16

        ' The year of the global movement date scopes both the deletes and the inserts. Year
        ' returns an Integer that is narrowed into Int16, which is ample for calendar years.
        ano = Year(glbDtMovimento)

        ' The match is a plain substring test with the dots included. An account code containing
        ' ".801." anywhere matches. One that only ends in ".801", with no trailing dot, does not.
        lstContas.AddRange({".800.", ".801.", ".802."})

        ' The expense list is fetched once and shared by all four category blocks below.
        lstGastosComPessoal = ObterValoresGastosComPessoal()

        ' A checkbox value of 1 means ticked. Any other value skips the whole block, so that
        ' category's existing links stay as they are.
        If chkIndenizacoesDemisssao.Value = 1 Then

            Call subExcluirGastosPessoal(0, ano, 0, 1)

            ' Keeps expenses whose cdConta contains at least one of the three patterns. The same
            ' filter is repeated in every block and gives the same list each time. If nothing
            ' matches, the delete above still runs and the category ends up empty.
            lstFiltradaGP = lstGastosComPessoal.Where(Function(x) lstContas.Any(Function(y) x.cdConta.Contains(y))).ToList

            For Each ind In lstFiltradaGP
                ' The third argument is the constant 1 in every category. A False return stops the
                ' whole routine, not just this loop.
                If funInsereRelacionamentoDespesaPessoal(1, ano, 1, ind.cdDespesa) = False Then
                    Exit Sub
                End If
            Next
        End If

        If chkDespesasJudiciais.Value = 1 Then

            ' Category 3 is cleared for the year before its links are rebuilt.
            Call subExcluirGastosPessoal(0, ano, 0, 3)

            lstFiltradaGP = lstGastosComPessoal.Where(Function(x) lstContas.Any(Function(y) x.cdConta.Contains(y))).ToList

            For Each dp In lstFiltradaGP
                If funInsereRelacionamentoDespesaPessoal(3, ano, 1, dp.cdDespesa) = False Then
                    Exit Sub
                End If
            Next
        End If

        If chkDespesasAnteriores.Value = 1 Then

            ' Category 5 is handled before category 4, following the order of the If blocks rather
            ' than numeric order.
            Call subExcluirGastosPessoal(0, ano, 0, 5)

            lstFiltradaGP = lstGastosComPessoal.Where(Function(x) lstContas.Any(Function(y) x.cdConta.Contains(y))).ToList

            For Each ga In lstFiltradaGP
                If funInsereRelacionamentoDespesaPessoal(5, ano, 1, ga.cdDespesa) = False Then
                    Exit Sub
                End If
            Next
        End If

        If chkInativosPensionistas.Value = 1 Then

            ' Category 4 is last, so it is the one most often skipped when an earlier insert
            ' fails.
            Call subExcluirGastosPessoal(0, ano, 0, 4)

            lstFiltradaGP = lstGastosComPessoal.Where(Function(x) lstContas.Any(Function(y) x.cdConta.Contains(y))).ToList

            For Each ip In lstFiltradaGP
                If funInsereRelacionamentoDespesaPessoal(4, ano, 1, ip.cdDespesa) = False Then
                    Exit Sub
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Runs 22 statements strictly in sequence: one DELETE, then 21 INSERTs (4 rows with idTipo 1,
    ''' 10 with idTipo 2, 7 with idTipo 3). Each step is nested inside the previous step's success.
    ''' It returns True only when every statement reports True. On the first failure it returns
    ''' False, and the rows already written stay in the table because nothing here removes them.
    ''' </summary>
    Public Function funRelacionamentoReceita() As Boolean
        ' Twenty successful INSERTs each add 5, so a bar starting at 0 reaches 100 just as the
        ' last INSERT runs.
        Dim increment As Double

        ' Assigning to the function name sets the return value, so every early fall-through out of
        ' the nested Ifs returns False.
        funRelacionamentoReceita = False

        increment = 5

        ' Every row is removed first, so the table always ends up holding only the fixed rows
        ' below and never duplicates from earlier runs. DELETE * is Access SQL syntax.
        glbSQL = "DELETE * from RelLRFRCLAnalitica"
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

            ' cdNivel and cdNivelAnterior get the same value in every row this method writes.
            glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
            glbSQL &= " 1, 1, 111202000000, 111202000000) "
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                ' The bar advances only after a statement succeeds, so a stalled bar shows how far
                ' the sequence got.
                ProgressBar.Value = ProgressBar.Value + increment

                glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                glbSQL &= "1, 2, 111208000000, 111208000000) "
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                    ProgressBar.Value = ProgressBar.Value + increment

                    glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                    glbSQL &= "1, 3, 111305000000, 111305000000) "
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                        ProgressBar.Value = ProgressBar.Value + increment

                        glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                        glbSQL &= "1, 4, 111204000000, 111204000000) "
                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                            ProgressBar.Value = ProgressBar.Value + increment

                            glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                            glbSQL &= "2, 1, 172101020000, 172101020000) "
                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                ProgressBar.Value = ProgressBar.Value + increment

                                glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                glbSQL &= "2, 2, 172201010000, 172201010000) "
                                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                    ProgressBar.Value = ProgressBar.Value + increment

                                    glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                    glbSQL &= "2, 3, 172201020000, 172201020000) "
                                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                        ProgressBar.Value = ProgressBar.Value + increment

                                        glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                        glbSQL &= "2, 4, 172401000000, 172401000000) "
                                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                            ProgressBar.Value = ProgressBar.Value + increment

                                            ' The idTipo 2, cdConta 4 pair is written twice with
                                            ' different levels. The code allows several levels
                                            ' under one pair.
                                            glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                            glbSQL &= "2, 4, 172402000000, 172402000000) "
                                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                ProgressBar.Value = ProgressBar.Value + increment

                                                glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                glbSQL &= "2, 7, 172101050000, 172101050000) "
                                                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                    ProgressBar.Value = ProgressBar.Value + increment

                                                    glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                    glbSQL &= "2, 8, 172136000000, 172136000000) "
                                                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                        ProgressBar.Value = ProgressBar.Value + increment

                                                        glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                        glbSQL &= "2, 9, 172201040000, 172201040000) "
                                                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                            ProgressBar.Value = ProgressBar.Value + increment

                                                            glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                            glbSQL &= "2, 10, 172101030000, 172101030000) "
                                                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                ProgressBar.Value = ProgressBar.Value + increment

                                                                glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                glbSQL &= "2, 11, 172101040000, 172101040000) "
                                                                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                    ProgressBar.Value = ProgressBar.Value + increment

                                                                    glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                    ' All seven idTipo 3 rows use cdConta 1, each with
                                                                    ' its own level.
                                                                    glbSQL &= "3, 1, 132111000000, 132111000000 ) "
                                                                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                        ProgressBar.Value = ProgressBar.Value + increment

                                                                        glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                        glbSQL &= "3, 1, 132200000000, 132200000000) "
                                                                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                            ProgressBar.Value = ProgressBar.Value + increment

                                                                            glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                            glbSQL &= "3, 1, 132300000000, 132300000000) "
                                                                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                                ProgressBar.Value = ProgressBar.Value + increment

                                                                                glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                                glbSQL &= "3, 1, 132400000000, 132400000000) "
                                                                                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                                    ProgressBar.Value = ProgressBar.Value + increment

                                                                                    glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                                    glbSQL &= "3, 1, 132500000000, 132500000000) "
                                                                                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                                        ProgressBar.Value = ProgressBar.Value + increment

                                                                                        glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                                        glbSQL &= "3, 1, 132800000000, 132800000000) "
                                                                                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                                            ProgressBar.Value = ProgressBar.Value + increment

                                                                                            glbSQL = "INSERT INTO RelLRFRCLAnalitica (idTipo, cdConta, cdNivel, cdNivelAnterior) VALUES ("
                                                                                            glbSQL &= "3, 1, 132600000000, 132600000000) "
                                                                                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) = True Then

                                                                                                ' The bar is set to exactly 100 rather than given
                                                                                                ' one more step, so the finished state reads full
                                                                                                ' whatever value it held before.
                                                                                                ProgressBar.Value = 100
                                                                                                Return (True)

                                                                                            End If
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Resets the screen when the button bar raises Limpa. chkTodos is set to 0 first, so
    ''' subMarcarDesmarcarTodos runs with it unticked. supVoltaCampo is handed chkTodos last.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        chkTodos.Value = 0

        subMarcarDesmarcarTodos()

        ProgressBar.Value = 0

        supVoltaCampo(chkTodos)
    End Sub

    ''' <summary>
    ''' Repacks the frames vertically with no gaps. Frames are ordered by TabIndex and placed from
    ''' Top 540 down, each starting where the previous one ends. Example: heights 1000 and 800 give
    ''' Tops 540 and 1540 and a running total of 2340. Adding 200 makes fraPrincipal 2540 high,
    ''' ProgressBar.Top 3340, and the form 2540 + ProgressBar.Height + 1400.
    ''' </summary>
    Private Sub AjustaFrames()
        Dim rs As New clsContainer
        ' Declared as Object, so Name, Visible and TabIndex are resolved by late binding after the
        ' TypeOf check.
        Dim frame As Object = Nothing
        Dim topPrimeiroFrame As Integer = 540

        ' clsContainer is used as an in-memory table so the frames can be sorted by tab order
        ' before they are positioned.
        rs.AddField("frame", enuContainerDataType.ctFrame)
        rs.AddField("ordem", enuContainerDataType.ctLong)

        For Each frame In fraPrincipal.Controls

            If TypeOf frame Is VB6Frame Then

                ' Hidden frames and frames not in the accepted list are skipped. Hidden ones take
                ' no vertical space, and unlisted ones keep whatever Top they already have.
                If EhParaAjustarFrame(frame.Name) AndAlso frame.Visible Then

                    rs.Insert()
                    rs.FieldByName("frame").AsObject = frame
                    ' TabIndex is the only sort key, so the visual order of the frames follows tab
                    ' order.
                    rs.FieldByName("ordem").AsInteger = frame.TabIndex

                End If

            End If

        Next

        rs.OrderBy("Ordem")
        rs.MoveFirst()

        ' If no frame qualifies, the loop does nothing and fraPrincipal ends up 540 + 200 = 740
        ' high.
        Do While Not rs.EOF
            Dim ctlFrame As VB6Frame
            ctlFrame = rs.FieldByName("frame").AsObject
            ctlFrame.Top = topPrimeiroFrame
            topPrimeiroFrame = topPrimeiroFrame + ctlFrame.Height

            rs.MoveNext()
        Loop

        ' The 200 added here is bottom padding inside fraPrincipal, below the last stacked frame.
        topPrimeiroFrame = topPrimeiroFrame + 200
        fraPrincipal.Height = topPrimeiroFrame
        ' The progress bar sits 800 below the bottom of fraPrincipal, and label 1 of the
        ' lblProgresso array is aligned to the same Top.
        ProgressBar.Top = fraPrincipal.Height + 800
        lblProgresso(1).Top = ProgressBar.Top

        ' The form height is rebuilt from the container and the bar plus a fixed 1400 margin, so
        ' it follows the visible frames every time this runs.
        Me.Height = fraPrincipal.Height + ProgressBar.Height + 1400

    End Sub

    ''' <summary>
    ''' Accepts exactly nine frame names, compared as whole strings; any other name returns False. A
    ''' frame added to the designer is only repositioned by AjustaFrames once its name is added to
    ''' this list.
    ''' </summary>
    Private Function EhParaAjustarFrame(ByVal parNomeFrame As String) As Boolean

        Select Case parNomeFrame
            Case "fraRelacionamentoReceita",
                 "fraReceitasDespesasPrevidencia",
                 "fraGastosEducacao",
                 "fraGastosFundef",
                 "fraGastosSaude",
                 "fraRCL",
                 "fraMetasLDO",
                 "fraGastosPessoal",
                 "fraDespesasNaoComputadas"

                Return True

        End Select

        Return False

    End Function
End Class
