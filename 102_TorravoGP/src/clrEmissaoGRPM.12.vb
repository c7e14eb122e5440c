' Controller code for an emission screen that validates its input fields and prints grouped
' listings. The field handlers check the pension fund code, the number of copies and the interest,
' fine and surcharge values, and LeituraInstalacao chooses between a general criterion and a break
' by lotação. The print helpers read the current row of snpControleQuebra and keep one entry per
' level in locTabNiveis. They share flags (locImprimeCabecalho, locSaltarDePagina,
' locImprimeTotal) and use glbSQL as a scratch string, so a later query overwrites any line text
' left there.
#Region "Option e Imports"

Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Methods.Counter
Imports VBLibrary.VB6Methods.Date
Imports VBLibrary.VB6Console.Screen6
Imports VBLibrary.DAORecordset

Imports SULibrary

#End Region

Partial Public Class clrEmissaoGRPM
    Inherits SUControlador

#Region "Variaveis"

    ''' <summary>
    ''' Holds the chosen totalling depth (nrNivelTotalizacao) and page-break depth
    ''' (nrNivelSaltoPagina), which Imprimir_Totais_Por_Nivel checks.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locInscricao As New VB6FixedString(18)
    Dim locLinhadetalhe As New VB6FixedString(120)

#End Region

#Region "Funcoes"
    ''' <summary>
    ''' Returns a three-slot array (bounds 0 to 2). Slots 0 and 1 hold the two supplementary labels
    ''' from the first TipoFundoPrevidencia row, each padded to 28 characters, and slot 2 stays
    ''' Nothing. If there is no row or an error occurs, the slots still empty are returned as
    ''' Nothing.
    ''' </summary>
    Private Function RecuperarNomeSuplementar() As String()
        Dim rs As DAORecordset
        Dim strSQL As String
        RecuperarNomeSuplementar = New String(2) {}

        ' COALESCE supplies the 'Alíquota Suplementar' label when the first description column is
        ' null. The second column has no default.
        strSQL = "Select coalesce (DS_CONTRIBUICAO_SUPLEMENTAR,'Alíquota Suplementar') DS_CONTRIBUICAO_SUPLEMENTAR , DS_CONTRIBUICAO_SUPLEMENTAR_PARAM_2 from TipoFundoPrevidencia"

        Try

            funCreateRecordsetEx(strSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnlyEx, glbPlataforma, rs)

            If Not rs.EOF Then
                RecuperarNomeSuplementar(0) = rs("DS_CONTRIBUICAO_SUPLEMENTAR").Value.ToString.PadRight(28)
                RecuperarNomeSuplementar(1) = rs("DS_CONTRIBUICAO_SUPLEMENTAR_PARAM_2").Value.ToString.PadRight(28)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            ' The recordset is closed on both the normal and the error path. It can be Nothing if
            ' it was never created.
            If rs IsNot Nothing Then rs.Close()
        End Try

    End Function

#End Region

#Region "Sub-rotinas"
    ''' <summary>
    ''' Prints the cargo as "code - description" with the &lt;N&gt; tag, for example 12 and
    ''' "Analista" give "12 - Analista". It then prints a blank line and clears locQuebrouCargo.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub

    ''' <summary>
    ''' Prints the lotação names for levels 1 to parNivel, each indented by as many spaces as its
    ''' stored level. A level-3 entry gets 3 leading spaces. A stored level of 0 from a cleared slot
    ''' gets no indent.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        For locContador = 1 To parNivel
            glbSQL = String6(locTabNiveis(locContador).Nivel, " ") & locTabNiveis(locContador).nome
            supImprimeLinha(glbSQL, "<N>")
        Next

        supImprimeLinha("", "")
    End Sub

    ''' <summary>
    ''' Prints the name and employee count for one level. It skips levels deeper than the chosen
    ''' totalling depth and levels with no records read.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub
        'não imprimr total se total de registros for 0
        If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub

        'proximo teste
        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And
                                                        Not glbSaltouPagina Then
            ' Asks for a page jump when the current break row's level is within the page-break
            ' depth and a jump has not already happened.
            locSaltarDePagina = True
        End If

        locImprimeCabecalho = True

        ' Emits a single separator line before the total and then clears the flag, so it appears
        ' once per pending total.
        If locImprimeTotal Then
            supImprimeLinha("", "")
            locImprimeTotal = 0
        End If

        supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
        ' The count is right-aligned in four characters after 61 spaces, so 7 prints as "   7".
        supImprimeLinha(String6(61, " ") & "Quantidade de Funcionarios: " & Format6(locTabNiveis(Nivel).reglidos, "@@@@", 0, 0), "")

    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel blanks the slot. Otherwise the slot is filled from the current
    ''' snpControleQuebra row, and its name is the masked code, "-", and nmLotacao. The counters are
    ''' reset in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Reads the installation settings. If the query fails, it restores the pointer and leaves the
    ''' criterion unchanged.
    ''' </summary>
    Private Sub LeituraInstalacao()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbSQL = "Select * From GrpmInstalacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnlyEx, glbPlataforma, snpInstalacao) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' "Geral" and a zero break flag stay in effect when the table is empty, or when
        ' inQuebraLotacao is null or evaluates to zero.
        lblCriterio.Caption = "Geral"
        LocInQuebra = 0

        If Not snpInstalacao.EOF Then
            If Not IsNull(snpInstalacao("inQuebraLotacao").Value) Then
                If Val(snpInstalacao("inQuebraLotacao").Value) Then
                    LocInQuebra = snpInstalacao("inQuebraLotacao").Value
                    lblCriterio.Caption = "Lotação"
                End If
            End If
        End If

        snpInstalacao.Close()

        ' The chosen criterion text is copied for later use.
        locCriterioPagamento = lblCriterio.Caption

    End Sub

#End Region

#Region "Eventos"

    Sub mskcdFundo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            Select Case KeyCode

                Case vbKeyF1, vbKeyF5

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A code of zero or blank means all funds. That is rejected when optUnica is disabled, which
    ''' happens when the funds differ in C.N.P.J. or rates.
    ''' </summary>
    Public Sub mskcdFundo_Leave()

        Try

            If Not supValidaCampo(mskcdFundo) Then Exit Sub

            mskcdFundo.Description = ""

            If Val(mskcdFundo.Text) = 0 Then
                If Not optUnica.Enabled Then
                    supSMsgBox("Existem Fundos de Previdência com C.N.P.J. ou com alíquotas " &
                             Chr(13) & "distintas, a emissão não pode ser para Todos.", vbExclamation)
                    mskcdFundo.Clear()
                    supVoltaCampo(mskcdFundo)
                    Exit Sub
                End If

                mskcdFundo.Clear()
                mskcdFundo.Description = "Todos"
                Exit Sub
            End If

            glbSQL = "Select * from TipoFundoPrevidencia where "
            ' CLng(Val()) turns the field text into a number before it is concatenated into the
            ' query.
            glbSQL = glbSQL & " cdFundoPrevidencia = " & CLng(Val(mskcdFundo.Text))
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsForwardOnlyEx, glbPlataforma, snpWork) Then Exit Sub

            If snpWork.EOF Then
                supSMsgBox("Código do Fundo de Previdência inexistente.", vbExclamation)
                snpWork.Close()
                supVoltaCampo(mskcdFundo)
                Exit Sub
            End If

            mskcdFundo.Description = snpWork("dsFundoPrevidencia").Value
            snpWork.Close()

            ' Runs only after the fund exists, with its description already shown.
            funVerificaPrevSuplementar(Val(mskcdFundo.Text))

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Sub msknrVias_Enter()

        Try

            ' Defaults to one copy when the field is blank.
            If MskNrVias.Text = "" Then MskNrVias.Text = "1"

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub MskNrVias_Leave()

        Try

            If Not supValidaCampo(MskNrVias) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub optSeparado_Leave()

        Try

            If Not supValidaCampo(optSeparado) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub optUnica_Enter()

        Try

            ' Entering optUnica selects it unless optSeparado is already chosen.
            If Not optSeparado.Value Then
                optUnica.Value = True
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub optUnica_Leave()

        Try

            If Not supValidaCampo(optUnica) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Maps the combo text to a calculation type code, doubling quotes so the text stays a SQL
    ''' literal. An unmatched description gives 9. If the query fails, locTpCalculo is left
    ''' unchanged.
    ''' </summary>
    Private Sub TesteTpCalculo()

        Dim ss As DAORecordset

        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsForwardOnlyEx, glbPlataforma, ss) Then Exit Sub

        If Not ss.EOF Then
            locTpCalculo = ss("cdTipoCalculo").Value
        Else
            locTpCalculo = 9
        End If

        ss.Close()

    End Sub

    Public Sub txtVlJuros_Enter()

        Try

            ' Removes the mask on entry so the raw number can be edited. On leave, a blank value
            ' becomes "00,000000", with a comma decimal separator and six decimals.
            txtVlJuros.Text = supTiraMascara(txtVlJuros.Text, 1)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub txtVlJuros_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            supVerificaTeclasEspeciais(txtVlJuros, KeyCode)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub txtVlJuros_Leave()

        Try

            If Not supValidaCampo(txtVlJuros) Then Exit Sub

            If txtVlJuros.Text = "" Then txtVlJuros.Text = "00,000000"

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtVlMulta_Enter()

        Try

            ' Follows the same unmask-on-enter, default-on-leave pattern as the interest field.
            txtVlMulta.Text = supTiraMascara(txtVlMulta.Text, 1)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub txtVlMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            supVerificaTeclasEspeciais(txtVlMulta, KeyCode)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtVlMulta_Leave()

        Try

            If Not supValidaCampo(txtVlMulta) Then Exit Sub

            If txtVlMulta.Text = "" Then txtVlMulta.Text = "00,000000"

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub txtVlSobreCarga_Enter()

        Try

            ' Follows the same pattern as the interest and fine fields.
            txtVlSobreCarga.Text = supTiraMascara(txtVlSobreCarga.Text, 1)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtVlSobreCarga_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            supVerificaTeclasEspeciais(txtVlSobreCarga, KeyCode)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub txtVlSobreCarga_Leave()

        Try

            If Not supValidaCampo(txtVlSobreCarga) Then Exit Sub
            If txtVlSobreCarga.Text = "" Then txtVlSobreCarga.Text = "00,000000"

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Passes the form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

#Region "Declaracao do Objeto de Controle"

    ''' <summary>
    ''' WithEvents lets the handlers above receive events from these controls.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents txtVlJuros As ISUMask

    Public WithEvents txtVlMulta As ISUMask

    Public WithEvents txtVlSobreCarga As SUControls.ISUMask
#End Region

End Class
