' Keeps a list of interval rows in glfIntervalosAtuais in step with the screen and checks that
' list before it is accepted. AtualizaIntervalo copies the screen's checkboxes, codes and pay
' items into the row chosen by the mskvlMesesMinimo value. CriticaPeriodos walks that same
' container cursor several times and returns True only when every check passes, so the cursor
' position afterwards depends on where it stopped. DesabilitaCamposOpcaoAfastAnt enables or
' disables a group of options and clears their values in both cases. The TCE parameters container
' is created on first read.
Partial Public Class clrMotivoAfastamento
    Inherits SULibrary.SUControlador

    Dim snpMotivoAfastamento As VBLibrary.DAORecordset
    Dim snpMotAfasIntervalo As VBLibrary.DAORecordset
    Dim LocCdVerbaSalMaternidade As Short
    Dim locPrimeiraVez As Boolean
    Dim locMotAfasIntervalos() As typQualquer
    Dim locContador As Short
    ''' <summary>
    ''' Cursor-style container with one row per interval, using EOF, MoveFirst, MoveLast, MoveNext
    ''' and Fields. AtualizaIntervalo writes into the current row, and CriticaPeriodos reads every
    ''' row.
    ''' </summary>
    Dim glfIntervalosAtuais As SULibrary.clsContainer
    Dim glfIntervalosEdicao As SULibrary.clsContainer
    Dim locverbaGPS As Short
    Dim SnpInstalacaoFpas As VBLibrary.DAORecordset
    Dim empresaDao As Global.GP.DAO.EmpresaDAO
    Dim mlocParametrosTCE As SULibrary.clsContainer
    ''' <summary>
    ''' Supplies the CdTipoAfastamento value that AtualizaIntervalo stores in each updated interval
    ''' row.
    ''' </summary>
    Dim locFactoryTriggerTCE As ITriggerTCE
    Dim GlfMotivoAfasteSocialAnt As Short
    Dim locinConsideraCIDAfastamento As Short
    Dim locnrDiasReincidenciaAfast As Short
    Dim glfIntervalosAtuaisAnt As Integer
    Dim glfinDesconsideraAfastAnt As Short

    Public WithEvents chkConsiderarCIDMesmoAfastamento As SUControls.ISUCheckBox
    ''' <summary>
    ''' Its text is the key that selects which interval row AtualizaIntervalo positions on and
    ''' overwrites.
    ''' </summary>
    Public WithEvents mskvlMesesMinimo As SUControls.ISUMask
    Public WithEvents chkPagaProporcionalV As SUControls.ISUCheckBox

    Private Property locParametrosTCE() As SULibrary.clsContainer
        Get
            ' Lazy creation means Get never returns Nothing. If the setter assigns Nothing, the
            ' next Get builds a fresh empty container, and any earlier contents are gone.
            If mlocParametrosTCE Is Nothing Then
                mlocParametrosTCE = New SULibrary.clsContainer
            End If
            Return mlocParametrosTCE
        End Get
        Set(value As SULibrary.clsContainer)
            mlocParametrosTCE = value
        End Set
    End Property

    Private Sub AtualizaIntervalo()
        'Se o valor do intervalo selecionado estiver zerado não faz a gravação do intervalo
        'Para evitar que registros que tenham sido deletados sejam reativados
        If Val(CType(mskvlMesesMinimo, SUControls.ISUControl).Text) = 0 Then
            Exit Sub
        End If

        ' The text is converted to Short, so a value outside the Short range, such as 40000,
        ' raises an overflow here. The Val check above only rules out zero and blank text.
        PosicionaIntervaloSelecionado(CType(CType(mskvlMesesMinimo, SUControls.ISUControl).Text, Short))

        ' EOF after positioning means no row matched the selected value. In that case nothing is
        ' written, which stops the screen values from landing on an unrelated row.
        If glfIntervalosAtuais.EOF Then
            Exit Sub
        End If

        ' Most flags go through GetConvSNParaSim before storage. CriticaPeriodos later compares
        ' inPerdeValeTransporte and InPerde13Sal against "S", so those two must keep this
        ' conversion.
        glfIntervalosAtuais.Fields("inPagaProporcionalV").Value = GetConvSNParaSim(chkPagaProporcionalV.Value)
        glfIntervalosAtuais.Fields("inPerdeValeTransporte").Value = GetConvSNParaSim(chkinPerdeValeTransporte.Value)
        glfIntervalosAtuais.Fields("InPerdeTempoServico").Value = GetConvSNParaSim(chkinPerdeTempoServico.Value)
        glfIntervalosAtuais.Fields("inPerdeFerias").Value = GetConvSNParaSim(chkinPerdeFerias.Value)
        glfIntervalosAtuais.Fields("inInterrompeFerias").Value = GetConvSNParaSim(chkInterrompeFerias.Value)
        glfIntervalosAtuais.Fields("inSuspendeFerias").Value = GetConvSNParaSim(chkInSuspendeFerias.Value)
        glfIntervalosAtuais.Fields("InPerde13Sal").Value = GetConvSNParaSim(chkinPerde13Sal.Value)
        glfIntervalosAtuais.Fields("inPagaProporcional").Value = GetConvSNParaSim(chkPagaProporcional.Value)
        glfIntervalosAtuais.Fields("inPerdeAdiantamento").Value = GetConvSNParaSim(chkPerdeAdiantamento.Value)
        glfIntervalosAtuais.Fields("inPerdeContribSindical").Value = GetConvSNParaSim(chkInPerdeContribSindical.Value)
        glfIntervalosAtuais.Fields("inGeraVacancia").Value = GetConvSNParaSim(chkinGeraVacancia.Value)
        glfIntervalosAtuais.Fields("inDeduzHorasTrab").Value = GetConvSNParaSim(chkInDeduzHorasTrab.Value)
        glfIntervalosAtuais.Fields("inAvaliacao").Value = GetConvSNParaSim(chkAvaliacao.Value)
        ' Unlike the flags above, this flag and the two inConta flags below store the checkbox
        ' value without GetConvSNParaSim.
        glfIntervalosAtuais.Fields("inNaoAlteraPeriodoFerias").Value = chkAlteracaoDtPeriodoAquisitivo.Value

        ' Val turns non-numeric text into 0, while the FGTS codes and pay items below are stored
        ' as plain text.
        glfIntervalosAtuais.Fields("cdRAIS").Value = Val(CType(mskcdRais, SUControls.ISUControl).Text)
        glfIntervalosAtuais.Fields("cdFGTS").Value = CType(txtcdFGTS, SUControls.ISUControl).Text
        glfIntervalosAtuais.Fields("cdFGTSRetorno").Value = CType(txtcdRetornoSefip, SUControls.ISUControl).Text
        glfIntervalosAtuais.Fields("cdVerbaHorasDia").Value = CType(mskcdVerba0, SUControls.ISUControl).Text
        glfIntervalosAtuais.Fields("cdVerbaHorasExced").Value = CType(mskcdVerba1, SUControls.ISUControl).Text
        glfIntervalosAtuais.Fields("cdVerbaHorasNot").Value = CType(mskcdVerba2, SUControls.ISUControl).Text
        glfIntervalosAtuais.Fields("cdVerbaHorasNotExced").Value = CType(mskcdVerba3, SUControls.ISUControl).Text
        glfIntervalosAtuais.Fields("inContaAte31").Value = chkinContaAte31.Value
        glfIntervalosAtuais.Fields("inContaFevAte30").Value = chkinContaFevAte30.Value
        glfIntervalosAtuais.Fields("CdTipoAfastamento").Value = locFactoryTriggerTCE.BuscaTipoAfastamentoTela()

    End Sub

    ''' <summary>
    ''' The function result is False by default, so each Exit Function after a message rejects the
    ''' list, and only the final assignment makes it True.
    ''' </summary>
    Private Function CriticaPeriodos() As Boolean
        ' An empty list fails at once. The later loops would otherwise pass trivially with no rows
        ' to check.
        If glfIntervalosAtuais.Count = 0 Then
            SULibrary.modSULIB.supFMsgBox("Falta informar o Intervalo", 48, 0)
            Exit Function
        End If

        If ChkConsideraAuxDoencaINSS.Value = 1 Then
            glfIntervalosAtuais.MoveLast()
            ' The yyyymm strings are compared as text, which works because both sides are
            ' fixed-width digits. For reference months strictly between the two literals, the last
            ' interval must start at day 31. Any other month, including either literal bound
            ' itself, falls to the day-16 rule.
            If VBLibrary.VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) > "201502" And VBLibrary.VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) < "201507" Then
                If glfIntervalosAtuais.Fields("NrDiasDe").AsInteger <> 31 Then
                    SULibrary.modSULIB.supSMsgBox("Para o Auxílio Doença o último intervalo dever ser de 31 à 9999.", 48)
                    Exit Function
                End If
            Else
                If glfIntervalosAtuais.Fields("NrDiasDe").AsInteger <> 16 Then
                    SULibrary.modSULIB.supSMsgBox("Para o Auxílio Doença o último intervalo dever ser de 16 à 9999.", 48)
                    Exit Function
                End If
            End If
        End If

        glfIntervalosAtuais.MoveFirst()

        ' Every interval must have a pay item for worked hours. When the SEFIP option is checked,
        ' every interval also needs both SEFIP codes.
        While Not glfIntervalosAtuais.EOF
            If glfIntervalosAtuais.Fields("cdVerbaHorasDia").Value = 0 Then
                SULibrary.modSULIB.supSMsgBox("A verba de Horas Trabalhadas deve ser informada em todos os intervalos.", 48)
                Exit Function
            End If

            If ChkInConsideraSEFIP.Value Then
                If glfIntervalosAtuais.Fields("cdFGTS").Value = "" Then
                    SULibrary.modSULIB.supSMsgBox("O Código de Afastamento para SEFIP deve ser informado em todos os intervalos.", 48)
                    SULibrary.modSULIB.supVoltaCampo(txtcdFGTS)
                    Exit Function
                End If

                If glfIntervalosAtuais.Fields("cdFGTSRetorno").Value = "" Then
                    SULibrary.modSULIB.supSMsgBox("O Código de Retorno para SEFIP deve ser informado em todos os intervalos.", 48)
                    SULibrary.modSULIB.supVoltaCampo(txtcdRetornoSefip)
                    Exit Function
                End If

                ' Only the first character of the trimmed code matters. A code starting with P or
                ' O requires the reincidence field to be non-blank, and this field is shared by
                ' all intervals.
                If Mid(Trim(glfIntervalosAtuais.Fields("cdFGTS").Value), 1, 1) = "P" Or Mid(Trim(glfIntervalosAtuais.Fields("cdFGTS").Value), 1, 1) = "O" Then
                    If Trim(CType(mskReincidenciaSefip, SUControls.ISUControl).Text) = "" Then
                        SULibrary.modSULIB.supSMsgBox("O Código de reincidência no mesmo Afastamento do SEFIP deve ser informado.", 48)
                        SULibrary.modSULIB.supVoltaCampo(txtcdRetornoSefip)
                        Exit Function
                    End If
                End If
            End If

            glfIntervalosAtuais.MoveNext()
        End While

        'rotina para verificar se existe grupo de falta e afastamento com verba de vale, caso exista não deixa registrar a ocorrencia
        glfIntervalosAtuais.MoveFirst()

        ' The dependency check runs at most once: it runs at the first row flagged "S". A failure
        ' rejects the list, and a pass ends the loop, so later rows are not checked again.
        While Not glfIntervalosAtuais.EOF
            If glfIntervalosAtuais.Fields("inPerdeValeTransporte").Value = "S" Then
                If VerificaDependenciasValeTransporte(Val((CType(mskcdAfastamento, SUControls.ISUControl).Text))) = False Then
                    Exit Function
                Else
                    Exit While
                End If
            End If

            glfIntervalosAtuais.MoveNext()
        End While

        ' This check runs whatever the interval flags are, and the caller shows its message here.
        ' The vale-transporte check and the 13th-salary check instead return False without a
        ' message in this method.
        If VerificaDependenciasTempoServico(Val(CType(mskcdAfastamento, SUControls.ISUControl).Text)) = False Then
            Call SULibrary.modSULIB.supSMsgBox("Existe Grupo de Falta e Afastamento instalado com este Código de Afastamento", 48)

            Exit Function
        End If

        'rotina para verificar se existe grupo de falta e afastamento com 13 salario, caso exista não deixa registrar a ocorrencia
        glfIntervalosAtuais.MoveFirst()

        ' Same pattern as the vale-transporte loop, but the check takes no afastamento code.
        While Not glfIntervalosAtuais.EOF
            If glfIntervalosAtuais.Fields("InPerde13Sal").Value = "S" Then

                If VerificaDependencias13Salario() = False Then
                    Exit Function
                Else
                    Exit While
                End If
            End If

            glfIntervalosAtuais.MoveNext()
        End While

        CriticaPeriodos = True
    End Function

    ''' <summary>
    ''' Each control is reset to unchecked, or "0" for the reincidence field, whether PEnabled is
    ''' True or False. Enabling the group therefore also clears any earlier choices.
    ''' </summary>
    Public Sub DesabilitaCamposOpcaoAfastAnt(PEnabled As Boolean)
        CType(chkConsiderarCIDMesmoAfastamento, SUControls.ISUControl).Enabled = PEnabled
        chkConsiderarCIDMesmoAfastamento.Value = 0

        CType(ChkInConsideraSEFIP, SUControls.ISUControl).Enabled = PEnabled
        ChkInConsideraSEFIP.Value = 0

        CType(mskReincidenciaSefip, SUControls.ISUControl).Enabled = PEnabled
        CType(mskReincidenciaSefip, SUControls.ISUControl).Text = "0"
        CType(ChkConsideraAuxDoencaINSS, SUControls.ISUControl).Enabled = PEnabled
        ChkConsideraAuxDoencaINSS.Value = 0
        CType(ChkProrrogaMaternidade, SUControls.ISUControl).Enabled = PEnabled
        ChkProrrogaMaternidade.Value = 0
    End Sub

End Class
