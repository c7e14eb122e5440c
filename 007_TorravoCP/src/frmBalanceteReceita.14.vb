' Prints the subtotal and grand-total lines of the revenue balance report, and checks the form's
' filter fields as the user leaves them. listaSubTotais prints one group's subtotal, adds it into
' the running Total fields and zeroes the subtotals. listaTotalGeral later prints the grand total,
' and falls back to the subtotals when nothing was ever added into the totals. After each printed
' line the code checks glbSaltouPagina and reprints the header with ImprimeCabecalho. The Leave
' handlers and spin buttons share mskdtDia, which holds the day in daily mode and the final month
' in monthly mode.
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    Private Sub listaSubTotais()

        ' Printing 132 spaces gives a blank separator line before the subtotal row.
        locLinha = Space(132)
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        ' The label starts at position 15 in a 26-wide field, and each amount takes a 20-wide
        ' field at 51, 72, 92 or 112.
        If PorFonteRecurso Then
            supMontaLinha(locLinha, "Total da Fonte ...........", 26, "E", 15)
        Else
            supMontaLinha(locLinha, "Total ....................", 26, "E", 15)
        End If

        supMontaLinha(locLinha, Format6(SubTotalPrevisto, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
        ' Daily mode shows the amounts collected for the day, month and year. Otherwise the
        ' columns hold month, year and year minus forecast, so a forecast of 1,000.00 with
        ' 1,200.00 collected shows 200.00, and 800.00 collected shows -200.00.
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            supMontaLinha(locLinha, Format6(subTotalArrecadadoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, Format6(subTotalArrecadadoMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, Format6(subTotalArrecadadoAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        Else
            supMontaLinha(locLinha, Format6(subTotalArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, Format6(subTotalArrecadadoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, Format6(subTotalArrecadadoAno - SubTotalPrevisto, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        End If

        ' The subtotal and its restitution row need two lines, so with fewer than 2 left a form
        ' feed (Chr(12)) and a new header keep them on the same page.
        If chkListarRestituicao.Value = vbChecked And glbLinhasRestantes < 2 Then
            supImprimeLinha(Chr(12), "")
            ImprimeCabecalho()
        End If

        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

        If chkListarRestituicao.Value = vbChecked Then
            ' The restitution row fills only the month, year and net-revenue columns at 72, 92 and
            ' 112.
            supMontaLinha(locLinha, Format6(subTotalRestituidoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, Format6(subTotalRestituidoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, Format6(subTotalRecLiquida, "####,###,###,##0.00", 0, 0), 20, "D", 112)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
        End If

        ' The group is added into the grand totals before the reset, and listaTotalGeral reads
        ' those totals. The zeroing lets the next group start from nothing.
        TotalPrevisto += SubTotalPrevisto
        TotalArrecadadoDia += subTotalArrecadadoDia
        TotalArrecadadoMes += subTotalArrecadadoMes
        TotalArrecadadoAno += subTotalArrecadadoAno
        TotalRestituidoMes += subTotalRestituidoMes
        TotalRestituidoAno += subTotalRestituidoAno
        TotalRecLiquida += subTotalRecLiquida

        subTotalArrecadadoDia = 0
        subTotalArrecadadoMes = 0
        subTotalArrecadadoAno = 0
        SubTotalPrevisto = 0
        subTotalRestituidoMes = 0
        subTotalRestituidoAno = 0
        subTotalRecLiquida = 0

    End Sub
    ''' <summary>
    ''' Decides whether the totals need filling from the subtotals. If TotalPrevisto is 0 and
    ''' SubTotalPrevisto is 3,000, the values differ and the subtotals are copied in. If both are 0
    ''' but some subtotal is nonzero, they are copied as well. If all are 0, a zero total line is
    ''' printed. If both equal a nonzero value such as 3,000, the method returns without printing.
    ''' </summary>
    Private Sub listaTotalGeral()

        Dim locTotalTemValor = True
        ' This local locLinha hides the name used by listaSubTotais and starts empty, so the first
        ' supImprimeLinha prints a blank separator.
        Dim locLinha As String = ""
        If SubTotalPrevisto = TotalPrevisto Then
            If TotalPrevisto = 0 And Not (SubTotalPrevisto = 0 And subTotalArrecadadoDia = 0 And subTotalArrecadadoMes = 0 And subTotalArrecadadoAno = 0 And subTotalRestituidoMes = 0 And subTotalRestituidoAno = 0 And subTotalRecLiquida = 0) Then
                locTotalTemValor = True
            ElseIf TotalPrevisto = 0 Then
                locTotalTemValor = False
            Else
                Exit Sub
            End If
        End If
        If TotalPrevisto = 0 And locTotalTemValor Then
            TotalPrevisto = SubTotalPrevisto
            TotalArrecadadoDia = subTotalArrecadadoDia
            TotalArrecadadoMes = subTotalArrecadadoMes
            TotalArrecadadoAno = subTotalArrecadadoAno
            TotalRestituidoMes = subTotalRestituidoMes
            TotalRestituidoAno = subTotalRestituidoAno
            TotalRecLiquida = subTotalRecLiquida
        End If

        ' Two lines are needed, the blank separator and the total row. If fewer remain, a new page
        ' and header come first.
        If glbLinhasRestantes < 2 Then
            supImprimeLinha(Chr(12), "")
            ImprimeCabecalho()
        End If

        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Total Geral ..............", 26, "E", 15)

        supMontaLinha(locLinha, Format6(TotalPrevisto, "####,###,###,##0.00", 0, 0), 20, "D", 51)

        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            supMontaLinha(locLinha, Format6(TotalArrecadadoDia, "####,###,###,##0.00", 0, 0), 20, "D", 72)
            supMontaLinha(locLinha, Format6(TotalArrecadadoMes, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, Format6(TotalArrecadadoAno, "####,###,###,##0.00", 0, 0), 20, "D", 112)
        Else
            supMontaLinha(locLinha, Format6(TotalArrecadadoMes, "####,###,###,##0.00", 0, 0), 20, "D", 72)
            ' Saldo is year collected minus forecast, so it is negative when collection falls
            ' short of the forecast.
            Dim locLinhaSaldo = TotalArrecadadoAno - TotalPrevisto
            supMontaLinha(locLinha, Format6(TotalArrecadadoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
            supMontaLinha(locLinha, Format6(locLinhaSaldo, "####,###,###,##0.00", 0, 0), 20, "D", 112)

            ' Only the non-daily branch prints a restitution row. In daily mode the restitution
            ' totals are not printed, even when the box is checked.
            If chkListarRestituicao.Value = vbChecked Then '11/03/2021 Incluíndo a Restituição
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, Format6(TotalRestituidoMes, "####,###,###,##0.00", 0, 0), 20, "D", 72)
                supMontaLinha(locLinha, Format6(TotalRestituidoAno, "####,###,###,##0.00", 0, 0), 20, "D", 92)
                supMontaLinha(locLinha, Format6(TotalRecLiquida, "####,###,###,##0.00", 0, 0), 20, "D", 112)
            End If
        End If
        supImprimeLinha(locLinha, "")

    End Sub
    Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave
        If Trim(mskcdFonteRecurso.Text) = "" Or Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Then
            mskcdFonteRecurso.Text = locTodasFonteRecurso
            mskcdFonteRecurso.Description = "Todos"
        End If
        If supValidaCampo(mskcdFonteRecurso) = False Then
            Exit Sub
        End If
        If Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
            mskcdFonteRecurso.Description = funBuscaFonteRecurso(mskcdFonteRecurso.Text, True, False, 0, "")
            If mskcdFonteRecurso.Description = "" Then
                supVoltaCampo(mskcdFonteRecurso)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The unit or group is checked first. In daily mode, at least one Receita row must exist for
    ''' it. The IN filter is added only when the group is not consolidated, and the snapshot is
    ''' closed on both the empty and the found path.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave


        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = False Then
            Exit Sub
        End If


        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            glbSQL = "SELECT * FROM Receita"
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("M1216 - Não existe nenhuma Receita cadastrada para esta Unidade Gestora.", MsgBoxStyle.Information)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            glbSnapShot.Close()
        End If

        ' chkIntra starts checked and hidden. It is shown when the unit code is 9000 or above or
        ' its accounting form is Intra, and it stays checked in every case.
        chkIntra.Value = vbChecked
        chkIntra.Visible = False
        If Val(mskcdUG.Text) >= 9000 Or funBuscaIdFormaContabilizacaoUG(mskcdUG.Text) = enuTipoBaseDados.Intra Then
            chkIntra.Value = vbChecked
            chkIntra.Visible = True
        End If

        'preserva permissão para UG
        If glbPermissaoUG <> 9999 Then
            If Val(mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", MsgBoxStyle.Information)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If

    End Sub
    ''' <summary>
    ''' Both date fields must pass validation and be filled before any range check. In monthly mode
    ''' mskdtDia is the final month and must be 1 to 12 and not below the start month; the label
    ''' then shows the period.
    ''' </summary>
    Private Sub mskdtDia_Leave() Handles mskdtDia.Leave
        If supValidaCampo(mskdtDia) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskdtMes) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskdtDia) = False Then
            Exit Sub
        End If
        If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
            If Val(mskdtDia.Text) < 1 Or Val(mskdtDia.Text) > 12 Then
                supSMsgBox("M1627 - Mês Final Inválido!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtDia)
                Exit Sub
            End If
            If Val(mskdtDia.Text) < Val(mskdtMes.Text) Then
                supSMsgBox("M1628 - Mês Final menor que Mês Inicial!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtDia)
                Exit Sub
            End If
            lblDsMesExtenso.Caption = funPeriodoExtenso(mskdtMes.Text, mskdtDia.Text, "/")
            Exit Sub
        End If
        ' Here only the 1 to 31 range is checked, and then ConsisteDia and ValidaDatas run in that
        ' order.
        If Val(mskdtDia.Text) = 0 Or Val(mskdtDia.Text) > 31 Then
            supSMsgBox("M1612 - Dia inválido!", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskdtDia)
            Exit Sub
        End If
        ConsisteDia()
        ValidaDatas()
    End Sub
    ''' <summary>
    ''' Months above 12 are rejected. The label pairs the month name with the year of
    ''' glbDtMovimento.
    ''' </summary>
    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
        If supValidaCampo(mskdtMes) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskdtMes) = False Then
            Exit Sub
        End If
        If Val(mskdtMes.Text) > 12 Then
            supSMsgBox("M1604 - Mês inválido!", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskdtMes)
            Exit Sub
        End If
        locMesExtenso = funMesExtenso(Val(mskdtMes.Text))
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(glbDtMovimento)
        ' Changing the month in daily mode runs ConsisteDia again, so an earlier day is checked
        ' against the new month.
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            ConsisteDia()
        End If
    End Sub
    ''' <summary>
    ''' In monthly mode a final month above 12 snaps to 12, and otherwise steps down to no lower
    ''' than 1. If it falls below the start month, the start follows it, so start 5 and final 5
    ''' become 4 and 4.
    ''' </summary>
    Private Sub spndtDia_DownClick() Handles spndtDia.DownClick
        If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
            If Val(mskdtDia.Text) > 12 Then
                mskdtDia.Text = "12"
            ElseIf Val(mskdtDia.Text) > 1 Then
                mskdtDia.Text = Val(mskdtDia.Text) - 1
                If Val(mskdtDia.Text) < Val(mskdtMes.Text) Then
                    mskdtMes.Text = mskdtDia.Text
                End If
            End If
            lblDsMesExtenso.Caption = funPeriodoExtenso(mskdtMes.Text, mskdtDia.Text, "/")
        Else
            If Val(mskdtDia.Text) > 1 Then
                mskdtDia.Text = Val(mskdtDia.Text) - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Nothing happens until the month field holds 1 to 12.
    ''' </summary>
    Private Sub spndtDia_UpClick() Handles spndtDia.UpClick
        If Val(mskdtMes.Text) = 0 Or Val(mskdtMes.Text) > 12 Then
            'Não faz nada
        Else
            ' In monthly mode the final month rises only up to 12, and the period label is
            ' refreshed.
            If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
                If Val(mskdtDia.Text) < 12 Then
                    mskdtDia.Text = Val(mskdtDia.Text) + 1
                    If Val(mskdtDia.Text) < Val(mskdtMes.Text) Then
                        mskdtMes.Text = mskdtDia.Text
                    End If
                End If
                lblDsMesExtenso.Caption = funPeriodoExtenso(mskdtMes.Text, mskdtDia.Text, "/")
            Else
                ' The day is raised, then undone if day/month/year of glbDtMovimento is not a
                ' valid date. With month 04, day 30 would become 31, fail, and return to 30.
                mskdtDia.Text = Val(mskdtDia.Text) + 1
                If IsDate6(Format6(mskdtDia.Text, "00", 0, 0) & "/" & Format6(mskdtMes.Text, "00", 0, 0) & "/" & Year(glbDtMovimento)) = False Then
                    mskdtDia.Text = Val(mskdtDia.Text) - 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Values above 12 snap to 12, and other values step down to no lower than 1. A 0 stays 0, and
    ''' the label is rebuilt each time.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        ElseIf Val(mskdtMes.Text) > 1 Then
            mskdtMes.Text = Val(mskdtMes.Text) - 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(glbDtMovimento)
    End Sub
    ''' <summary>
    ''' The month rises to no more than 12, so 0 becomes 1. The label always shows the month name
    ''' and the movement year.
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Year(glbDtMovimento)
    End Sub
End Class
