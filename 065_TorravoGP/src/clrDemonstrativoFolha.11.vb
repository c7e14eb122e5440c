' Event handlers for the form's controls, plus an in-place sort routine. Most handlers validate a
' control when focus leaves it and, for the combos, pass it to SetarVariaveis; any exception goes
' to supTrataErro. chkOrgContabil_Click reads settings from ICTipo for the month and year of
' dadosSelecaoFuncionario.dtAte and writes them into the shared dadosSelecaoFuncionario state and
' LocMascara. chkSepararAfastados_Click keeps locMotivoAfastamento and trgMotivoAfastamento in
' step. ClassificaArray reorders locVerbasAux with shrinking-gap exchange passes, swapping through
' ArrayWork via the Move helpers.
Imports GP
Imports GP.dao
Imports GP.calculo
Imports GP.Comum.Processos
Imports GP.Global.modDeclaracoes
Imports GP.modGlobal
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    Public WithEvents chkFormadora As SUControls.ISUCheckBox
    Public WithEvents cboTipoValor As SUControls.ISUComboBox
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents msknrBanco As SUControls.ISUMask
    Public WithEvents SSTab1 As SUControls.ISUSSTab
    Public WithEvents trgMotivoAfastamento As SUControls.ISUGrid
    Public WithEvents chkinAssinatura As SUControls.ISUCheckBox
    Public WithEvents chkIndice As SUControls.ISUCheckBox
    Public WithEvents chkListarFuncionarios As SUControls.ISUCheckBox
    Public WithEvents chkOrgContabil As SUControls.ISUCheckBox

#Region "OCX"
    Public Sub cboTipoValor_Leave()
        Try
            SetarVariaveis(cboTipoValor)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cboTpCalculo_Enter()

        Try
            ' Entering the calculation-type combo empties cboSqCalculo, so a sequence picked for
            ' an earlier type cannot stay selected.
            cboSqCalculo.Clear()
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub
    Public Sub cboTpCalculo_Leave()

        Try
            ' Leaving stops before SetarVariaveis when the value fails validation or the combo is
            ' empty.
            If supValidaCampo(cboTpCalculo) = False Then Exit Sub
            If supCampoPreenchido(cboTpCalculo) = False Then
                Exit Sub
            End If

            SetarVariaveis(cboTpCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkCredito_Enter()
        Try
            If msknrBanco.Text = "" Then
                msknrBanco.Text = "0"
                msknrBanco.Description = "Todos"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkDinheiro_Enter()
        Try
            ' Entering this checkbox switches SSTab1 to tab 1. On desktop it also puts the grid
            ' and the separate-absent checkbox back in the tab order.
            Call modRotinasForms.TrocaTab(SSTab1, 1)
            If supAmbienteDesktop() Then
                CObj(trgMotivoAfastamento).TabStop = True
                CObj(chkSepararAfastados).TabStop = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkFormadora_Leave()
        Try
            supValidaCampo(chkFormadora)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkinAssinatura_Leave()
        Try
            supValidaCampo(chkinAssinatura)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkIndice_Leave()
        Try
            supValidaCampo(chkIndice)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkLISTARFUNCIONARIOS_Leave()
        Try
            supValidaCampo(chkListarFuncionarios)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkOrgContabil_Click()
        Try
            ' This flag is set on every click, whether the box is being checked or unchecked. The
            ' organogram level is also reset to 0 in both cases.
            glbUtilizaOrgContabil = True
            dadosSelecaoFuncionario.nrNivelOrganograma = 0

            If chkOrgContabil.Value = 1 Then
                dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True
                dadosSelecaoFuncionario.inMostraOrganogramaContabil = True

                glbSQL = "Select * from ICTipo"
                glbSQL = glbSQL _
                       & " where nrAnoExercicio =" _
                       & Year(dadosSelecaoFuncionario.dtAte)
                glbSQL = glbSQL _
                       & "   and nrMesExercicio =" _
                       & Month(dadosSelecaoFuncionario.dtAte)

                ' If the recordset cannot be opened, the handler exits with the flags above
                ' already set.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
                With glbSnapShot
                    ' When no ICTipo row matches, cdOrganograma, the page-break and total levels,
                    ' and LocMascara keep their previous values.
                    If Not .EOF Then
                        dadosSelecaoFuncionario.cdOrganograma = glbSnapShot("cdOrganogramaContabil").Value
                        dadosSelecaoFuncionario.nrNivelSaltoPagina = glbSnapShot("nrNivelIntegracao").Value
                        dadosSelecaoFuncionario.nrNivelTotalizacao = glbSnapShot("nrNivelIntegracao").Value
                        LocMascara = glbSnapShot("dsMascaraOrganograma").Value
                        ' The mask is cut down to its first three levels.
                        LocMascara = supRetornaNNiveisMascara(LocMascara, 3)
                    End If
                    .Close()
                End With

            Else
                dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False
                dadosSelecaoFuncionario.inMostraOrganogramaContabil = False
                ' Unchecking restores the main organogram code in place of the accounting one.
                dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkSepararAfastados_Click()

        Try
            If chkSepararAfastados.Value = 1 Then
                ' An upper bound of 0 is grown to 1, so the grid gets at least one row. Its row
                ' count equals the upper bound, which leaves index 0 without a row.
                If UBound6(locMotivoAfastamento, 1) = 0 Then
                    ReDim locMotivoAfastamento(UBound6(locMotivoAfastamento, 1) + 1)
                End If
                trgMotivoAfastamento.Clear()
                trgMotivoAfastamento.Visible = True
                trgMotivoAfastamento.Enabled = True
                trgMotivoAfastamento.Rows = UBound6(locMotivoAfastamento, 1)
            Else
                ' Unchecking shrinks the array back to bound 0 and discards any reasons already
                ' entered.
                ReDim locMotivoAfastamento(0)
                trgMotivoAfastamento.Clear()
                trgMotivoAfastamento.Enabled = False
                trgMotivoAfastamento.Visible = False
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkSepararAfastados_Enter()
        Try
            Call modRotinasForms.TrocaTab(SSTab1, 0)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkSepararDemitidos_Leave()
        Try
            supValidaCampo(chkSepararDemitidos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Ordenação do Array/Metodo das Bolhas"
    ''' <summary>
    ''' Only the element at the lower index of each compared pair must have a campo2 starting with
    ''' PTipo and a non-empty campo1. The other element of the pair is not filtered. Index 0 is
    ''' never compared, because every pass starts at 1.
    ''' </summary>
    Private Sub ClassificaArray(ByVal PTipo)

        Dim i, j, k As Short
        Dim Jmp, N As Short
        Dim Comp As Short
        Dim Comp2 As Short
        Dim ele As Short

        If UBound6(locVerbasAux, 1) = 0 Then Exit Sub

        ele = UBound6(locVerbasAux, 1)
        ReDim ArrayWork(1)
        ' The first gap is (ele + 1) / 2, rounded up. For example, ele = 5 gives Jmp = 3.
        If Int((ele + 1) / 2) = (ele + 1) / 2 Then
            Jmp = Int((ele + 1) / 2)
        Else
            Jmp = Int((ele + 1) / 2) + 1
        End If
        Do
            ' i is the number of blocks of width Jmp. With ele = 5 and Jmp = 3, i = 2, so one
            ' block runs with j = 1.
            If Int((ele + 1) / Jmp) = (ele + 1) / Jmp Then
                i = (ele + 1) / Jmp
            Else
                i = ((ele + 1) / Jmp) + 1
            End If
            j = 1
            For N = 1 To i - 1
                k = (j + Jmp) - 1
                ' k is capped so that Comp + Jmp never passes ele. With ele = 5 and Jmp = 3, k
                ' drops from 3 to 2, and the pairs compared are (1,4) and (2,5).
                If k > ele - Jmp Then k = ele - Jmp
                For Comp = j To k
                    If Mid$(locVerbasAux(Comp).campo2, 1, 1) = PTipo Then
                        Comp2 = 0
                        If locVerbasAux(Comp).campo1 <> "" Then
                            ' locOrdemF picks the key: 0 and any other value compare campo1 as a
                            ' number, with empty counting as 0; 1 compares campo3
                            ' case-insensitively.
                            Select Case locOrdemF
                                Case 0 ' Codigo
                                    If CDbl(If(locVerbasAux(Comp).campo1 = "", 0, locVerbasAux(Comp).campo1)) > CDbl(If(locVerbasAux(Comp + Jmp).campo1 = "", 0, locVerbasAux(Comp + Jmp).campo1)) Then Comp2 = -1
                                Case 1 ' Alfabetica
                                    If UCase$(locVerbasAux(Comp).campo3) > UCase$(locVerbasAux(Comp + Jmp).campo3) Then Comp2 = -1
                                Case Else
                                    If CDbl(If(locVerbasAux(Comp).campo1 = "", 0, locVerbasAux(Comp).campo1)) > CDbl(If(locVerbasAux(Comp + Jmp).campo1 = "", 0, locVerbasAux(Comp + Jmp).campo1)) Then Comp2 = -1
                            End Select
                            ' Comp2 is -1 when the pair is out of order. The swap goes through
                            ' ArrayWork in three moves: Comp into the buffer, Comp + Jmp into
                            ' Comp, then the buffer into Comp + Jmp.
                            If Comp2 Then
                                Comp2 = 0
                                Call MoveArrayWork(Comp)
                                Call MoveArrayArray(Comp, Comp + Jmp)
                                Call MoveWorkArray(Comp + Jmp)
                            End If
                        End If
                    End If
                Next
                j = j + Jmp
            Next
            ' The gap shrinks by one after each round, and the last round uses Jmp = 1 to compare
            ' neighbouring elements.
            Jmp = Jmp - 1
        Loop While Jmp > 0

    End Sub
#End Region

End Class
