' Handles the company-participation part of a health plan operator screen. Check-box click
' handlers switch which columns of the participation grid trgPartEmpresa are visible, and
' subBuscaPlano loads participation ranges for the operator, plan and month into glfTabFaixa, the
' in-memory table behind that grid. glfTabFaixa is shared state: slot 0 is never filled, so rows
' sit at 1 to UBound and the grid's row count is set from that bound. Both layout handlers wipe
' the table before changing columns, and they use glfClicounoCheckBox so one handler does not run
' while the other is mid-change. Each routine catches its errors and passes them to supTrataErro.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrOperadoraConvenioSaude2
    Inherits SULibrary.SUControlador

    Dim glfPrimeiraVez As Short
    Dim glfInclui As Short
    Dim glfIncluiDetalhes As Short

    Dim glfTabPlano() As typQualquer
    ''' <summary>
    ''' Rows of the participation grid. campo1 holds "structure code-description", campo2 the salary
    ''' group, campo3 and campo4 the start and limit sequence labels, and campo5 to campo8 the vlDe,
    ''' vlAte, vlValor and vlValorDependente values.
    ''' </summary>
    Dim glfTabFaixa() As typQualquer
    Dim glfTabNovo() As typQualquer
    Dim glfTabPercentual() As typQualquer
    Dim glfCheca As Boolean
    Dim glfChecaFechado As Boolean
    Dim glfRowIndex As Short
    Dim glfChecaFaixa As Boolean
    Dim glfCarregouFaixa As Boolean
    Dim glfChecaPerc As Boolean
    Dim glfChecaPart As Boolean
    Dim glfVerbaFormulaAnt As Integer
    ''' <summary>
    ''' Re-entry flag shared by the two layout handlers. It is set while either handler is changing
    ''' the other check box.
    ''' </summary>
    Dim glfClicounoCheckBox As Boolean

#Region "Controledores"

    ''' <summary>
    ''' Only delegates to subAjustaOpt1; any exception goes to the common error handler.
    ''' </summary>
    Public Sub chkAdiConjuge_Click()

        Try

            subAjustaOpt1()

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkDeAteNumDep_Click()

        Try

            ' While the other layout handler is running and has set this flag, this handler
            ' returns at once instead of redoing the grid setup.
            If glfClicounoCheckBox Then
                Exit Sub
            End If

            ' The table is discarded on every toggle, whether checked or unchecked, so rows
            ' entered for the previous layout are lost.
            ReDim glfTabFaixa(0 To 0)

            ' The flag is raised before the sibling check box is changed below.
            glfClicounoCheckBox = True

            If chkDeAteNumDep.Value = 1 Then

                ' The two layouts are exclusive, so checking this box unchecks the salary-sequence
                ' option.
                chkDefPartSeqFaSal.Value = 0

                ' Right after the reset the bound is 0, so this always adds one blank row at index
                ' 1, and the grid gets exactly one row to fill in.
                If UBound6(glfTabFaixa, 1) = 0 Then
                    ReDim Preserve glfTabFaixa(0 To UBound6(glfTabFaixa, 1) + 1)
                End If
                trgPartEmpresa.rows = UBound6(glfTabFaixa, 1)

                ' From/to layout: columns 1-4 are hidden and columns 5-6 shown; columns 7-8 are
                ' not touched here.
                trgPartEmpresa.ColumnVisible(1) = False
                trgPartEmpresa.ColumnVisible(2) = False
                trgPartEmpresa.ColumnVisible(3) = False
                trgPartEmpresa.ColumnVisible(4) = False
                trgPartEmpresa.ColumnVisible(5) = True
                trgPartEmpresa.ColumnVisible(6) = True

                If chkDeAteNumDep.Value = 0 Then
                    If supAmbienteDesktop() Then
                        CObj(trgPartEmpresa).Height = 510
                    End If
                End If
            Else
                ' The grid falls back to showing only columns 7-8 when neither layout is chosen.
                ' If the other box is still checked, the columns stay as they are, although the
                ' table was already cleared above.
                If chkDefPartSeqFaSal.Value = 0 Then
                    ' The table was just reset, so this sets the grid to 0 rows.
                    trgPartEmpresa.rows = UBound6(glfTabFaixa, 1)

                    trgPartEmpresa.ColumnVisible(1) = False
                    trgPartEmpresa.ColumnVisible(2) = False
                    trgPartEmpresa.ColumnVisible(3) = False
                    trgPartEmpresa.ColumnVisible(4) = False
                    trgPartEmpresa.ColumnVisible(5) = False
                    trgPartEmpresa.ColumnVisible(6) = False
                    trgPartEmpresa.ColumnVisible(7) = True
                    trgPartEmpresa.ColumnVisible(8) = True
                End If
            End If

            ' An exception raised before this line goes to the Catch without clearing the flag.
            glfClicounoCheckBox = False

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub chkDefPartSeqFaSal_Click()


        Try

            If glfClicounoCheckBox Then
                Exit Sub
            End If

            ' As in the other layout handler, any toggle empties the participation table first.
            ReDim glfTabFaixa(0 To 0)

            glfClicounoCheckBox = True

            If chkDefPartSeqFaSal.Value = 1 Then

                ' The bound is 0 after the reset, so one blank row is added at index 1.
                If UBound6(glfTabFaixa, 1) = 0 Then
                    ReDim Preserve glfTabFaixa(0 To UBound6(glfTabFaixa, 1) + 1)
                End If

                ' Unchecking the from/to option runs while the guard is set, so that box's handler
                ' returns immediately.
                chkDeAteNumDep.Value = 0
                trgPartEmpresa.rows = UBound6(glfTabFaixa, 1)

                ' Salary-sequence layout: columns 1-4 are shown and columns 5-6 hidden.
                trgPartEmpresa.ColumnVisible(1) = True
                trgPartEmpresa.ColumnVisible(2) = True
                trgPartEmpresa.ColumnVisible(3) = True
                trgPartEmpresa.ColumnVisible(4) = True
                trgPartEmpresa.ColumnVisible(5) = False
                trgPartEmpresa.ColumnVisible(6) = False
            Else
                ' With both options off, the grid is left with 0 rows and only columns 7-8
                ' visible.
                If chkDeAteNumDep.Value = 0 Then
                    trgPartEmpresa.rows = UBound6(glfTabFaixa, 1)

                    trgPartEmpresa.ColumnVisible(1) = False
                    trgPartEmpresa.ColumnVisible(2) = False
                    trgPartEmpresa.ColumnVisible(3) = False
                    trgPartEmpresa.ColumnVisible(4) = False
                    trgPartEmpresa.ColumnVisible(5) = False
                    trgPartEmpresa.ColumnVisible(6) = False
                    trgPartEmpresa.ColumnVisible(7) = True
                    trgPartEmpresa.ColumnVisible(8) = True
                End If
            End If

            glfClicounoCheckBox = False

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub chkDescontarMensalidadeRecisao_Click()

        Try

            ' Value is compared with False, which is 0, so the integral-discount option is enabled
            ' only while this box is checked.
            chkDescontoIntegralMensalidadeData.Enabled = (chkDescontarMensalidadeRecisao.Value <> False)
            If (Not chkDescontarMensalidadeRecisao.Value) <> False Then
                ' Inside this block the day field is cleared and locked, and the integral-discount
                ' box is unchecked.
                mskDiaRecisaoDescontoMensalidade.Clear()
                mskDiaRecisaoDescontoMensalidade.Enabled = False
                chkDescontoIntegralMensalidadeData.Value = 0
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub chkDescontoIntegralMensalidadeData_Click()

        Try

            ' The day field is editable only while the integral-discount box is checked.
            mskDiaRecisaoDescontoMensalidade.Enabled = (chkDescontoIntegralMensalidadeData.Value <> False)
            If (Not chkDescontoIntegralMensalidadeData.Value) <> False Then
                mskDiaRecisaoDescontoMensalidade.Text = ""
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub


#End Region


#Region "Rotinas"


    ''' <summary>
    ''' Fills glfTabFaixa and the grid from FaixaParticipacaoEmpresaFaixa for the operator in
    ''' mskcdOperadora and the month in MonthYearMask. Plan 0 loads the rows stored for all plans,
    ''' and a blank or non-numeric plan counts as 0 because Val returns 0. Any other plan code is
    ''' first checked against OperadoraPlano and OperadoraPlanoMes for that month.
    ''' </summary>
    Private Sub subBuscaPlano()

        Dim alfRecOperadoraPlano As VBLibrary.DAORecordset = Nothing
        Dim alfRecFaixaPartEmpresa As VBLibrary.DAORecordset = Nothing

        Try

            ' The label is cleared first, then set to either the all-plans text or the plan
            ' description.
            Label1.Caption = ""

            If Val(mskPlanoBaseEmp.Text) = 0 Then

                ' Normalises a blank or non-numeric plan field to "0".
                mskPlanoBaseEmp.Text = "0"
                chkDeAteNumDep.Enabled = True
                chkDefPartSeqFaSal.Enabled = True
                trgPartEmpresa.Editable = True

                Label1.Caption = "Todos os planos de saúde."

                ' The table and grid are emptied before the query, so previous rows never mix with
                ' the loaded ones.
                ReDim glfTabFaixa(0 To 0)
                trgPartEmpresa.rows = 0

                ' The month field becomes the first day of that month, written as MM/DD/YYYY
                ' between # signs, which is the Access/Jet date literal form. For example,
                ' operator text "7" gives cdOperadora = 7 AND cdPlano = 0.
                If Not supCreateRecordset(String.Format("SELECT * 
                             FROM FaixaParticipacaoEmpresaFaixa
                            WHERE cdOperadora = {0}
                              AND cdPlano     = 0 
                              AND dtMesAno    = #{1}#", Val(mskcdOperadora.Text), Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0)),
                                                                0,
                                                                glbDataBaseEmpresa,
                                                                glbDatabaseEmpresaODBC,
                                                                SULibrary.TipoRecordset.snpContador,
                                                                glbPlataforma,
                                                                alfRecFaixaPartEmpresa
                                                        ) Then
                    ' If the query fails, the table stays empty, the grid stays at 0 rows, and
                    ' both check boxes and the grid remain enabled from above.
                    Exit Sub
                End If

                While Not alfRecFaixaPartEmpresa.EOF

                    ' Each record is appended at UBound + 1; because of the reset, the first
                    ' record lands at index 1.
                    ReDim Preserve glfTabFaixa(0 To UBound6(glfTabFaixa, 1) + 1)
                    ' The check boxes are set from every record's flags, so the last record read
                    ' decides their final state.
                    chkDeAteNumDep.Value = alfRecFaixaPartEmpresa("inDefineDeAteNumeroDep").Value
                    chkDefPartSeqFaSal.Value = alfRecFaixaPartEmpresa("inDefineParticipacaoSequenciaFaixaSalarial").Value
                    ' The structure description is looked up first and then prefixed with its code
                    ' on the next line.
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1 = BuscaInformacaoTabela("GP", "SalarioEstrutura", "cdEstruturaSalarial = " & alfRecFaixaPartEmpresa("cdEstruturaSalarial").Value, "dsEstruturaSalarial")
                    ' RTrim strips trailing spaces from the code, so a code "12  " with
                    ' description D becomes "12-D".
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1 = RTrim(alfRecFaixaPartEmpresa("cdEstruturaSalarial").Value) & "-" & glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo2 = Val(alfRecFaixaPartEmpresa("cdGrupoFaixaSalarial").Value)
                    ' Val(campo1) reads the leading number of "code-description", for example 12
                    ' from "12-D". The sequence is padded with "00", so sequence 5 gives "05-"
                    ' followed by the text from MontaFaixaDescricao.
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo3 = Format6(Val(alfRecFaixaPartEmpresa("nrSequenciaFaixa").Value), "00", 0, 0) & "-" & MontaFaixaDescricao(Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1), Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo2), Val(alfRecFaixaPartEmpresa("nrSequenciaFaixa").Value))
                    ' Same as campo3, but built from the limit sequence nrSequenciaFaixaLimite.
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo4 = Format6(Val(alfRecFaixaPartEmpresa("nrSequenciaFaixaLimite").Value), "00", 0, 0) & "-" & MontaFaixaDescricao(Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1), Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo2), Val(alfRecFaixaPartEmpresa("nrSequenciaFaixaLimite").Value))
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo5 = alfRecFaixaPartEmpresa("vlDe").Value
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo6 = alfRecFaixaPartEmpresa("vlAte").Value
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo7 = alfRecFaixaPartEmpresa("vlValor").Value
                    glfTabFaixa(UBound6(glfTabFaixa, 1)).campo8 = alfRecFaixaPartEmpresa("vlValorDependente").Value
                    alfRecFaixaPartEmpresa.MoveNext()

                End While
                ' glfCheca becomes True once the participation query has been read through to the
                ' end.
                glfCheca = True
                alfRecFaixaPartEmpresa.Close()
                ' The grid row count equals the number of records loaded, because slot 0 is not
                ' counted.
                trgPartEmpresa.rows = UBound6(glfTabFaixa, 1)
                chkDeAteNumDep.Enabled = True
                chkDefPartSeqFaSal.Enabled = True
                trgPartEmpresa.Editable = True
            Else

                ' A specific plan is looked up only when the month is filled in; otherwise nothing
                ' more happens beyond clearing the label.
                If supCampoPreenchido(MonthYearMask) Then
                    ' inEmpresaParticipa = -1 is the Access True value, so only plans where the
                    ' company participates and which have an OperadoraPlanoMes row for the month
                    ' qualify.
                    If Not supCreateRecordset(String.Format("SELECT DISTINCT OperadoraPlano.cdPlano, OperadoraPlano.dsPlano 
                         FROM OperadoraPlano,OperadoraPlanoMes
                        WHERE OperadoraPlano.cdOperadora        = {0}
                          AND OperadoraPlano.cdOperadora        = OperadoraPlanoMes.cdOperadora 
                          AND OperadoraPlanoMes.cdPlano         = {1}
                          AND OperadoraPlano.cdPlano            = OperadoraPlanoMes.cdPlano 
                          AND OperadoraPlano.inEmpresaParticipa = -1 
                          AND OperadoraPlanoMes.dtMesAno        = #{2}# 
                     ORDER BY OperadoraPlano.dsPlano", Val(mskcdOperadora.Text), Val(mskPlanoBaseEmp.Text), Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0)),
                                                                0,
                                                                glbDataBaseEmpresa,
                                                                glbDatabaseEmpresaODBC,
                                                                SULibrary.TipoRecordset.snpContador,
                                                                glbPlataforma,
                                                                alfRecOperadoraPlano
                                                        ) Then
                        Exit Sub
                    End If

                    ' glfCheca is reset as soon as the plan lookup succeeds, and stays False if
                    ' the plan is not found.
                    glfCheca = False

                    ' Plan not found: an exclamation-style message (48) is shown and focus returns
                    ' to the plan field.
                    If alfRecOperadoraPlano.EOF Then
                        supSMsgBox("Plano de Saúde não cadastrado.", 48)
                        ' If tab 1 is not the active tab, it is switched to first and focus then
                        ' goes to the plan field.
                        If SSTab1.Tab = 1 Then
                            supVoltaCampo(mskPlanoBaseEmp)
                        Else
                            TrocaTab(SSTab1, 1)
                            supVoltaCampo(mskPlanoBaseEmp)
                        End If


                        ' The layout options and grid are locked, but rows already in glfTabFaixa
                        ' are kept.
                        chkDeAteNumDep.Enabled = False
                        chkDefPartSeqFaSal.Enabled = False
                        trgPartEmpresa.Editable = False
                    Else
                        ' The label shows the description of the plan that was found.
                        Label1.Caption = alfRecOperadoraPlano("dsPlano").Value


                        If Not supCreateRecordset(String.Format("SELECT * 
                             FROM FaixaParticipacaoEmpresaFaixa 
                            WHERE cdOperadora =  {0}
                              AND cdPlano     =  {1}
                              AND dtMesAno    = #{2}#", Val(mskcdOperadora.Text), Val(mskPlanoBaseEmp.Text), Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0)),
                                                        0,
                                                        glbDataBaseEmpresa,
                                                        glbDatabaseEmpresaODBC,
                                                        SULibrary.TipoRecordset.snpContador,
                                                        glbPlataforma,
                                                        alfRecFaixaPartEmpresa
                                                  ) Then
                            Exit Sub
                        End If

                        ' The table and grid are reset only when the plan has rows for the month.
                        ' With no rows, whatever was loaded earlier stays in glfTabFaixa and the
                        ' grid.
                        If Not alfRecFaixaPartEmpresa.EOF Then

                            ReDim glfTabFaixa(0 To 0)

                            trgPartEmpresa.rows = 0

                        End If

                        ' Same field mapping as the all-plans branch, including the check boxes
                        ' taking the last record's flags.
                        While Not alfRecFaixaPartEmpresa.EOF

                            ReDim Preserve glfTabFaixa(0 To UBound6(glfTabFaixa, 1) + 1)
                            chkDeAteNumDep.Value = alfRecFaixaPartEmpresa("inDefineDeAteNumeroDep").Value
                            chkDefPartSeqFaSal.Value = alfRecFaixaPartEmpresa("inDefineParticipacaoSequenciaFaixaSalarial").Value
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1 = BuscaInformacaoTabela("GP", "SalarioEstrutura", "cdEstruturaSalarial = " & alfRecFaixaPartEmpresa("cdEstruturaSalarial").Value, "dsEstruturaSalarial")
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1 = RTrim(alfRecFaixaPartEmpresa("cdEstruturaSalarial").Value) & "-" & glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo2 = Val(alfRecFaixaPartEmpresa("cdGrupoFaixaSalarial").Value)
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo3 = Format6(Val(alfRecFaixaPartEmpresa("nrSequenciaFaixa").Value), "00", 0, 0) & "-" & MontaFaixaDescricao(Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1), Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo2), Val(alfRecFaixaPartEmpresa("nrSequenciaFaixa").Value))
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo4 = Format6(Val(alfRecFaixaPartEmpresa("nrSequenciaFaixaLimite").Value), "00", 0, 0) & "-" & MontaFaixaDescricao(Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo1), Val(glfTabFaixa(UBound6(glfTabFaixa, 1)).campo2), Val(alfRecFaixaPartEmpresa("nrSequenciaFaixaLimite").Value))
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo5 = alfRecFaixaPartEmpresa("vlDe").Value
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo6 = alfRecFaixaPartEmpresa("vlAte").Value
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo7 = alfRecFaixaPartEmpresa("vlValor").Value
                            glfTabFaixa(UBound6(glfTabFaixa, 1)).campo8 = alfRecFaixaPartEmpresa("vlValorDependente").Value
                            alfRecFaixaPartEmpresa.MoveNext()

                        End While
                        glfCheca = True
                        alfRecFaixaPartEmpresa.Close()
                        ' The grid row count is set from the table bound after loading.
                        trgPartEmpresa.rows = UBound6(glfTabFaixa, 1)


                        ' The layout options and grid are unlocked again after a successful load,
                        ' in case a previous not-found lookup locked them.
                        chkDeAteNumDep.Enabled = True
                        chkDefPartSeqFaSal.Enabled = True
                        trgPartEmpresa.Editable = True

                    End If
                End If
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Componentes"

    Public WithEvents Label1 As SUControls.ISULabel

    Public WithEvents mskPlanoBaseEmp As SUControls.ISUMask

    Public WithEvents chkDeAteNumDep As SUControls.ISUCheckBox

    Public WithEvents chkDefPartSeqFaSal As SUControls.ISUCheckBox

    ''' <summary>
    ''' Participation grid whose row count follows UBound of glfTabFaixa. The layout handlers toggle
    ''' visibility of its columns 1-8.
    ''' </summary>
    Public WithEvents trgPartEmpresa As SUControls.ISUGrid

    ''' <summary>
    ''' Operator code field; Val of its text is the cdOperadora filter in every query here.
    ''' </summary>
    Public WithEvents mskcdOperadora As SUControls.ISUMask

    ''' <summary>
    ''' Month-year field; its formatted text is turned into the first-of-month date used as
    ''' dtMesAno.
    ''' </summary>
    Public WithEvents MonthYearMask As SUControls.ISUMask

    ''' <summary>
    ''' Tab control; subBuscaPlano switches it to tab 1 before returning focus to the plan field.
    ''' </summary>
    Public WithEvents SSTab1 As SUControls.ISUSSTab

    Public WithEvents chkDescontarMensalidadeRecisao As SUControls.ISUCheckBox

    Public WithEvents chkDescontoIntegralMensalidadeData As SUControls.ISUCheckBox

    ''' <summary>
    ''' Day field for the termination discount; enabled only through the integral-discount check
    ''' box.
    ''' </summary>
    Public WithEvents mskDiaRecisaoDescontoMensalidade As SUControls.ISUMask

#End Region

End Class
