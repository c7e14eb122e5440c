' Controller for a modal selection form. Show opens frmSeleciona paired with this controller,
' hands it a Seleciona and copies it back to the caller only when the form ends with a positive
' result. While the form is open, event handlers keep the calculation-sequence controls and the
' cargo, group and vinculo panels in step with the user's choices, and the chosen calculation type
' is kept in locTpCalculo. CalculaCrc turns the filter text and the global filter array into a
' checksum. CarregaCamposCadastroVariavelSeleciona appends field definitions read from
' Var_CampoBoletim to ArrayCampoBaseDadosGerador.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrSeleciona
    Inherits SUControlador
    ''' <summary>
    ''' Selection data set by Show before the form opens; the caller receives it back only when
    ''' formResult is true.
    ''' </summary>
    Public dadosSelecaoFuncionario As Seleciona

    Private locMatrizLotacao() As typQualquer
    Private locMatrizVinculo() As typQualquer
    Private locMatrizMatricula() As typMatricula

    Private locMatrizCargo() As typQualquer
    Private locMatrizCargoGrupo() As typQualquer

    Private locMatrizEntidade() As typQualquer

    Private locTabItens() As String

    Private locEstrangeira As Short ' Tabela para pesquisa de estrangeira
    Private locPosicao As Short
    Private snpCampoBaseDadosGerador As DAORecordset
    ''' <summary>
    ''' Grows by one element per Var_CampoBoletim row in CarregaCamposCadastroVariavelSeleciona;
    ''' that method never clears it, so calling it again appends the same rows again.
    ''' </summary>
    Private ArrayCampoBaseDadosGerador() As glbBoletim
    Private ArrayCadastroVariavelSeleciona() As DAORecordset

    ''' <summary>
    ''' Read from index 1 by CarregaCamposCadastroVariavelSeleciona, where each position also serves
    ''' as the cdTipoCadastro filter, so an entry's place in the array carries meaning.
    ''' </summary>
    Private ArrayVariavelSeleciona() As glbSnapshotVariavel

    Private LocNivelAnt As Short
    ''' <summary>
    ''' Calculation type code taken from the cboTpCalculo text when that combo is left; the values 8
    ''' and 10 make the sequence combo appear.
    ''' </summary>
    Private locTpCalculo As Short

    Private locHabilitaFiltro As Short

    Private locHistorico_lazy As clsHistorico

#Region "Notação Húngara - não usar"
#Region " Windows Form Designer generated code "

    Public WithEvents mskcdFiltro As SUControls.ISUMask
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents lblsqCalculo As SUControls.ISULabel
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents chkCargo As SUControls.ISUCheckBox
    Public WithEvents chkGrupoCargo As SUControls.ISUCheckBox
    Public WithEvents fraGrupoCargo As SUControls.ISUFrame
    Public WithEvents chkVinculo As SUControls.ISUCheckBox
    Public WithEvents fraVinculo As SUControls.ISUFrame
    Public WithEvents fraCargo As SUControls.ISUFrame
    Public WithEvents trgCargo As SUControls.ISUGrid
#End Region
#End Region

    ''' <summary>
    ''' Builds the clsHistorico on first read; assigning Nothing makes the next read build a fresh
    ''' instance.
    ''' </summary>
    Private Property locHistorico As clsHistorico
        Get
            If locHistorico_lazy Is Nothing Then
                locHistorico_lazy = New clsHistorico
            End If
            Return locHistorico_lazy
        End Get
        Set(value As clsHistorico)
            locHistorico_lazy = value
        End Set
    End Property

    Public Shared Overloads Sub Show(ByRef dadosSelecaoFuncionario As Seleciona)
        Dim ctl As clrSeleciona
        ' Creates frmSeleciona together with a clrSeleciona controller and returns that
        ' controller, so fields can be set on it before the form opens.
        ctl = supInicializaFormModal(Of frmSeleciona, clrSeleciona)()
        ctl.dadosSelecaoFuncionario = dadosSelecaoFuncionario
        supAbreFormModal(ctl, "", True)
        ' A false formResult leaves the caller's ByRef argument untouched, so closing the form
        ' without confirming discards any changes.
        If ctl.formResult Then
            dadosSelecaoFuncionario = ctl.dadosSelecaoFuncionario
        End If
    End Sub
    ''' <summary>
    ''' The checksum is a plain sum of character codes and ignores order: filter text "AB" gives 65
    ''' + 66 = 131, and "BA" gives the same 131.
    ''' </summary>
    Private Function CalculaCrc() As Double
        '-----------------------------------------------------------------
        ' Objetivo.: Rotina de cálculo do Checksum da linha do filtro
        '-----------------------------------------------------------------

        Dim VariavelLocalI As Short
        Dim VariavelLocalJ As Short
        Dim VariavelLocalTamanho As Integer
        Dim VariavelLocalLmint As Double

        VariavelLocalTamanho = Len6(mskcdFiltro.Text)

        For VariavelLocalJ = 1 To VariavelLocalTamanho
            VariavelLocalLmint = VariavelLocalLmint + Asc(Mid(mskcdFiltro.Text, VariavelLocalJ, 1))
        Next VariavelLocalJ

        ' The loop starts at 1, so element 0 of glbArrayFiltro never adds to the sum.
        For VariavelLocalI = 1 To UBound6(glbArrayFiltro, 1)
            ' An entry whose campo1 is empty is skipped whole, even when campo2 to campo6 hold
            ' text.
            If Not glbArrayFiltro(VariavelLocalI).campo1 = "" Then
                VariavelLocalTamanho = Len6((glbArrayFiltro(VariavelLocalI).campo1))
                For VariavelLocalJ = 1 To VariavelLocalTamanho
                    VariavelLocalLmint = VariavelLocalLmint + Asc(Mid((glbArrayFiltro(VariavelLocalI).campo1), VariavelLocalJ, 1))
                Next VariavelLocalJ
                VariavelLocalTamanho = Len6((glbArrayFiltro(VariavelLocalI).campo2))
                For VariavelLocalJ = 1 To VariavelLocalTamanho
                    VariavelLocalLmint = VariavelLocalLmint + Asc(Mid((glbArrayFiltro(VariavelLocalI).campo2), VariavelLocalJ, 1))
                Next VariavelLocalJ
                VariavelLocalTamanho = Len6((glbArrayFiltro(VariavelLocalI).campo3))
                For VariavelLocalJ = 1 To VariavelLocalTamanho
                    VariavelLocalLmint = VariavelLocalLmint + Asc(Mid((glbArrayFiltro(VariavelLocalI).campo3), VariavelLocalJ, 1))
                Next VariavelLocalJ
                VariavelLocalTamanho = Len6((glbArrayFiltro(VariavelLocalI).campo4))
                For VariavelLocalJ = 1 To VariavelLocalTamanho
                    VariavelLocalLmint = VariavelLocalLmint + Asc(Mid((glbArrayFiltro(VariavelLocalI).campo4), VariavelLocalJ, 1))
                Next VariavelLocalJ
                VariavelLocalTamanho = Len6((glbArrayFiltro(VariavelLocalI).campo5))
                For VariavelLocalJ = 1 To VariavelLocalTamanho
                    VariavelLocalLmint = VariavelLocalLmint + Asc(Mid((glbArrayFiltro(VariavelLocalI).campo5), VariavelLocalJ, 1))
                Next VariavelLocalJ
                VariavelLocalTamanho = Len6((glbArrayFiltro(VariavelLocalI).campo6))
                For VariavelLocalJ = 1 To VariavelLocalTamanho
                    VariavelLocalLmint = VariavelLocalLmint + Asc(Mid((glbArrayFiltro(VariavelLocalI).campo6), VariavelLocalJ, 1))
                Next VariavelLocalJ
            End If
        Next VariavelLocalI

        Return VariavelLocalLmint
    End Function

    Private Sub CarregaCamposCadastroVariavelSeleciona()

        Dim VariavelLocalI As Short
        Dim locCriterio As String
        ' The loop index is used both as the cdTipoCadastro value in the query and as
        ' nrTabelaVariavel on every entry it appends.
        For VariavelLocalI = 1 To UBound6(ArrayVariavelSeleciona, 1)
            ' CADASTRO DE BENEFICIO OU DESCONTO  OU  AUTONOMOS
            If (ArrayVariavelSeleciona(VariavelLocalI).inTipoChave = 1) Or (ArrayVariavelSeleciona(VariavelLocalI).inTipoChave = 2) Then   ' TrataChavePesquisa
                locCriterio = "Select * from Var_CampoBoletim where "
                locCriterio = locCriterio & "cdTipoCadastro = " & VariavelLocalI
                locCriterio = locCriterio & " order by nrCampoBoletim"
                ' When the call returns zero, both the read and the Close are skipped for this
                ' index, and the loop moves on to the next one.
                If supCreateRecordset(locCriterio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then
                    While Not glbSnapShot.EOF
                        ReDim Preserve ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1) + 1)
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).nrCampoBoletim = glbSnapShot("nrCampoBoletim").Value
                        ' The label is prefixed with the index; for example, index 2 with label
                        ' "Nome" becomes "2 - Nome".
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).dsLabelTela = VariavelLocalI & " - " & glbSnapShot("dsLabelTela").Value
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).nmTabela = glbSnapShot("nmTabela").Value
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).nmCampo = glbSnapShot("dsIdentificacaoCampo").Value
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).tpCampo = glbSnapShot("tpCampo").Value
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).vlTamanhoCampo = glbSnapShot("vlTamanhoCampo").Value
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).vlDecimaisCampo = glbSnapShot("vlDecimaisCampo").Value
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).idRepeticao = "S"
                        ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1)).nrTabelaVariavel = VariavelLocalI
                        glbSnapShot.MoveNext()
                    End While
                    ' Closed before the next index runs, because the next query reuses
                    ' glbSnapShot.
                    glbSnapShot.Close()
                End If
            End If

        Next VariavelLocalI
    End Sub
    Public Sub cboTpCalculo_Leave()
        Try
            ' A value that fails validation leaves locTpCalculo and the visibility of the sequence
            ' controls as they were.
            If Not supValidaCampo(cboTpCalculo) Then
                Exit Sub
            End If
            '  da na mesma passar por argumento ( se é definido apenas um componente, então a funçãi faz o Trim
            '  Mas deve-se assegurar  que cboComboBox será trimado
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            If locTpCalculo = 8 Or locTpCalculo = 10 Then
                cboSqCalculo.Visible = True
                lblsqCalculo.Visible = True
                ' The sequence list depends on both the type code and the formatted date in
                ' mskDtDe, so it is reloaded each time the type combo is left.
                cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtDe.FormattedText)
            Else
                cboSqCalculo.Visible = False
                lblsqCalculo.Visible = False
            End If
        Catch ex As Exception
            ' Errors are passed to supTrataErro through Err rather than through the caught
            ' exception object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Sub chkCargo_click()
        'verifica se tem grupo de cargo e se vai ser selecionado
        Try
            DoEvents6()
            ' When cargo is unchecked, the group and vinculo frames come back only if their own
            ' checkboxes are set.
            If chkCargo.Value = SUControls.SymPbTrueFalse.SymFalse Then
                If chkGrupoCargo.Value = SUControls.SymPbTrueFalse.SymTrue Then
                    fraGrupoCargo.Visible = True
                End If
                If chkVinculo.Value = SUControls.SymPbTrueFalse.SymTrue Then
                    fraVinculo.Visible = True
                End If
            End If
            If chkCargo.Value = SUControls.SymPbTrueFalse.SymFalse Then
                fraCargo.Visible = False
            Else
                If chkCargo.Value = SUControls.SymPbTrueFalse.SymTrue Then
                    fraCargo.Visible = True
                End If
                ' When cargo is checked, the group and vinculo frames are hidden, so the cargo
                ' grid is the only one of these panels shown.
                fraGrupoCargo.Visible = False
                fraVinculo.Visible = False
                trgCargo.Refresh(0)
                ' While the form's Tag is "##PRIMEIRAVEZ", supVoltaCampo is not called on the
                ' grid.
                If Form.Tag <> "##PRIMEIRAVEZ" Then
                    supVoltaCampo(trgCargo)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
