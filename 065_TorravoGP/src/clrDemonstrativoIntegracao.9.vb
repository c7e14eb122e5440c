' Validates the filter fields of an integration statement screen as the user leaves each one, and
' builds the report header. Leaving the integration type field looks up its description,
' accounting organogram and integration level in TipoIntegracao, copies the last two into
' dadosSelecaoFuncionario, and then locks the field. The two date handlers reject dates before
' 1753 and dates whose month is not glbDtRef's month or the month just before or after it. The end
' date handler also rejects an end date earlier than the start date. TesteTpCalculo turns the
' chosen calculation type name into its code, and InicializaRelatorio passes the company, period
' and reference month to the report initializer.
Imports System.Math
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports System.Runtime.InteropServices.Marshal

Partial Public Class clrDemonstrativoIntegracao
    Inherits SUControlador

#Region "Declaração de Variaveis e Constantes"


#End Region

    Public Sub mskcdtipointegracao_Leave()
        Try
            If Not supValidaCampo(mskcdtipointegracao) Then Exit Sub
            ' An empty field clears any old description and returns focus to the field, so no
            ' lookup runs.
            If supCampoPreenchido(mskcdtipointegracao) = False Then
                mskcdtipointegracao.Description = ""
                supVoltaCampo(mskcdtipointegracao)
                Exit Sub
            End If

            ' An empty description is taken to mean the code is not registered. The field is then
            ' cleared and focus is returned to it.
            mskcdtipointegracao.Description = BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")

            If mskcdtipointegracao.Description = "" Then
                supSMsgBox("Tipo de Integração não cadastrado.", vbExclamation + vbOKOnly)
                mskcdtipointegracao.Text = ""
                supVoltaCampo(mskcdtipointegracao)
                Exit Sub
            End If
            ' Val turns a missing or non-numeric column value into 0, so the selection data can
            ' receive 0 here and on the level below.
            LocCdOrganogramaContabil = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", ""))

            dadosSelecaoFuncionario.cdOrganograma = LocCdOrganogramaContabil
            locNivelInteg = Val(BuscaDescricao("TipoIntegracao", mskcdtipointegracao.Text, "cdTipoIntegracao", "NrNivelIntegracao", ""))
            dadosSelecaoFuncionario.nrNivelTotalizacao = locNivelInteg
            ' Disabling the field keeps the organogram and level copied above matched to the type
            ' the user chose.
            mskcdtipointegracao.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub MskDtAte_Leave()
        Try
            If Not supValidaCampo(mskdtAte) Then Exit Sub
            If supCampoPreenchido(mskdtAte) = False Then Exit Sub
            ' The year and month are compared as one number against 175301, which is January 1753.
            ' For example, 15/03/1700 gives 170003 and is rejected.
            If VB6Methods.Format6(mskdtAte.Text, "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Data Até não pode ser menor que 01/01/1753 (" & mskdtAte.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            ' For text in dd/mm/yyyy form, taking the text from character 7 onward yields the
            ' year. For example, "15/03/1700" yields "1700".
            If Mid$(mskdtAte.Text, 7) < 1753 Then
                supSMsgBox("Data Até não pode ser menor que 01/01/1753 (" & mskdtAte.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            ' In yyyy/mm/dd form, plain string order matches date order. For example, "2024/01/31"
            ' sorts before "2024/02/01".
            If VB6Methods.Format6(mskdtAte.FormattedText, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(mskdtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Valor final (" & mskdtAte.Text & ") não pode ser menor valor inicial (" & mskdtDe.Text & ") para o campo Data Até.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            ' DateDiff with "m" counts month boundaries crossed, not elapsed days. With glbDtRef
            ' in March, any day from February through April passes. A date of 31 January gives -2
            ' and is rejected.
            If Not ((VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0) Or (VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1) Or (VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = -1)) Then
                supSMsgBox("Data deve ser de Competência. Mês Anterior ou Mês Posterior.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The start date gets the same year and month checks as the end date, but it is not compared
    ''' with the end date here.
    ''' </summary>
    Public Sub mskDtDe_Leave()
        Try
            If Not supValidaCampo(mskdtDe) Then Exit Sub
            If supCampoPreenchido(mskdtDe) = False Then Exit Sub
            If VB6Methods.Format6(mskdtDe.Text, "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Data De não pode ser menor que 01/01/1753 (" & mskdtDe.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtDe)
                Exit Sub
            End If

            If Mid$(mskdtDe.Text, 7) < 1753 Then
                supSMsgBox("Data De não pode ser menor que 01/01/1753 (" & mskdtDe.Text & ").", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtDe)
                Exit Sub
            End If

            If Not ((VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0) Or (VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1) Or (VB6VariantMethods.DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = -1)) Then
                supSMsgBox("Data deve ser de Competência. Mês Anterior ou Mês Posterior.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtDe)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each option handler only runs the shared field validation and routes any error to
    ''' supTrataErro.
    ''' </summary>
    Public Sub optDtCompetencia_Leave()
        Try
            If Not supValidaCampo(optDtCompetencia) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optDtPagto_Leave()
        Try
            If Not supValidaCampo(optDtPagto) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub optProvisaoIntegral_Leave()
        Try
            If Not supValidaCampo(optProvisaoIntegral) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub optProvisaoMes_Leave()
        Try
            If Not supValidaCampo(optProvisaoMes) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub TesteTpCalculo()
        Dim rsCalculo As DAORecordset

        ' Single quotes in the chosen name are doubled so the name can sit inside the SQL literal.
        ' The code is read from the first matching row.
        If supCreateRecordset("SELECT * FROM TipoCalculo WHERE DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'", 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, rsCalculo) Then
            If Not rsCalculo.EOF Then
                locTpCalculo = rsCalculo("cdTipoCalculo").Value
            Else
                ' When no row matches the name, the type defaults to 9. If the recordset cannot be
                ' created, locTpCalculo keeps its previous value.
                locTpCalculo = 9
            End If
            rsCalculo.Close()
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' Inicialização do Relatório
    '---------------------------------------------------------------------------
    Private Function InicializaRelatorio(pIdImprimeRodape As String) As Boolean
        ' The header carries the company name, the De–Ate movement period and the reference month
        ' as mm/yyyy. "<SR>" is appended only when pIdImprimeRodape is "N".
        Return supInicializaRelatorio(116, "<@ " & glbNomeEmpresa & "@>" &
                                       "<@ Movimento: " & mskdtDe.FormattedText & " - " & mskdtAte.FormattedText & "@>" &
                                       "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" &
                                       "<1/6>" & If(pIdImprimeRodape = "N", "<SR>", ""), Nothing)
    End Function

End Class
