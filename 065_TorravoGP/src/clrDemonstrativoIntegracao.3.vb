' Part of a form controller for an integration statement screen. Form_Load clears the form,
' requires at least one row in ParametrosIntegracaoGPCP, fills the calculation type combo, and
' sets the default selection dates and the calculation sequence list. It also sets locPrimeiraVez,
' so that only the first Form_Paint clears the form again and decides whether the provision frame
' is shown. Form_Unload releases the organogram recordset and the progress indicator. The private
' helpers read a configured database field, or strip separators from date and time masks.
Imports GP.Comum
Imports GP.Calculo
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports GARMETIX.GP.Utils
Imports GP.GlobaisFormulario

Partial Public Class clrDemonstrativoIntegracao
    Inherits SUControlador


    Public Sub Form_Load()
        Try

            LocLoading = True
            Limpa_Form()
            LocLoading = False
            Call ajustaPropriedadesPadrao(Form)

            glbTipoFormatacao = 1

            locPrimeiraVez = True

            ' If the parameters cannot be opened, a warning is shown and Ctrl+F4 is sent so the
            ' window closes itself.
            If Not supCreateRecordset("SELECT * FROM ParametrosIntegracaoGPCP", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpParametrosIntegracao) Then
                Call snpParametrosIntegracao.Close()
                Call supSMsgBox("Parametros de Integração não informados.", 48)
                Call modRotinas.SendKeys("^{F4}", False)
            End If

            ' An empty parameter table is treated the same as a failed open.
            If snpParametrosIntegracao.EOF Then
                Call snpParametrosIntegracao.Close()
                Call supSMsgBox("Parametros de Integração não informados.", 48)
                Call modRotinas.SendKeys("^{F4}", False)
            End If
            Call snpParametrosIntegracao.Close()

            Call carregaTpCalculo()
            locTpCalculo = 9

            cboTipoCalculo.ListIndex = Procura_listindex(cboTipoCalculo, "Folha Mensal")
            ' The end date comes from the global reference date, and both selection dates are then
            ' copied from the mask controls.
            mskdtAte.Text = glbDtRef
            dadosSelecaoFuncionario.dtDe = mskdtDe.Text
            dadosSelecaoFuncionario.dtAte = mskdtAte.Text
            ' The sequence combo is loaded for the type held in locTpCalculo and the formatted end
            ' date.
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtAte.FormattedText)
        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()

        Try
            'Verifica se é a primeira vez que o FORM e paintado para carregar a combo tipo de calculo.
            If locPrimeiraVez = True Then

                ' The flag is cleared first so that later repaints skip this block.
                locPrimeiraVez = False
                Call supLimpaForm(Form)
                Call Limpa_Form()

                If chkProvisao.Value = 1 Then
                    If Not supCreateRecordset("SELECT * FROM InstalacaoProvisao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then
                        LocdtInicioProvisao = CStr(snpWork("dtInicioProvisao").Value)
                    End If

                    ' Only year and month are compared, so any day within the provision start
                    ' month shows the frame.
                    If Format6(LocdtInicioProvisao, "yyyy/mm", 0, 0) = Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) Then
                        frmProvisao.Visible = True
                    Else
                        frmProvisao.Visible = False
                    End If
                End If

            End If


        Catch exErro As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Finally closes snpWork on every exit, including the early Exit Sub when the open
            ' fails.
            If snpWork IsNot Nothing Then
                snpWork.Close()
            End If
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored so that unloading continues even if the recordset was never opened.
        On Error Resume Next
        snpOrganograma.Close()
        Call InstanciaProgressoDestroi()
    End Sub

    ''' <summary>
    ''' Reads the CampoBaseDados definition for PCampo, then builds SELECT nmCampo FROM nmTabela
    ''' followed by pChave, which must hold the rest of the clause. It returns the first column of
    ''' the first row as text, or an empty string when the field or key is missing.
    ''' </summary>
    Private Function funBuscaCampo(PCampo As Short, pChave As String) As String

        Dim locSQL As String
        Dim snpInformacao As DAORecordset

        'Busca o campo que se quer.
        locSQL = "SELECT * FROM CampoBaseDados WHERE cdCampo = " & PCampo
        ' Not True is False, which equals 0, so this block runs only when the definition lookup
        ' opens.
        If (Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, snpInformacao)) = 0 Then

            'Pegando informacoes sobre o que foi feito
            If snpInformacao.EOF Then
                Call supSMsgBox("Campo " & PCampo & " não encontrado na Tabela CampoBaseDados.", 48)
                funBuscaCampo = ""
                snpInformacao.Close()
                Exit Function
            Else
                'INCLUIDO 04-11-2000
                locSQL = "SELECT " & snpInformacao("nmCampo").Value _
                       & " FROM " & snpInformacao("nmTabela").Value & pChave
            End If

            ' NmBanco "GP" reads from the company database and "GPG" reads from the general
            ' database.
            Select Case snpInformacao("NmBanco").Value
                Case "GP"
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpCampo) Then
                        GoTo Fim
                    End If
                Case "GPG"
                    If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapShot, glbPlataforma, snpCampo) Then
                        GoTo Fim
                    End If
            End Select

            If snpCampo.EOF Then
                Call supSMsgBox("Chave " & pChave & " não encontrada. O processo será abortado.", 48)
                funBuscaCampo = ""
            Else
                funBuscaCampo = CStr(snpCampo(0).Value)
            End If
            snpCampo.Close()
            snpInformacao.Close()
        End If
Fim:

    End Function

    ''' <summary>
    ''' Drops one trailing slash, removes the other slashes and turns each A into Y, so
    ''' "DD/MM/AAAA/" becomes "DDMMYYYY". Because PMascara is ByRef, the caller's variable loses its
    ''' trailing slash.
    ''' </summary>
    Private Function funTiraMascaraData(ByRef PMascara As String)
        Dim Loci As Object
        Dim locDataAux As Object
        locDataAux = Nothing
        Loci = Nothing
        If Mid(PMascara, Len6(PMascara), 1) = "/" Then
            PMascara = Mid(PMascara, 1, Len6(PMascara) - 1)
        End If
        For Loci = 1 To Len6(PMascara) Step 1
            If Mid(PMascara, Loci, 1) = "A" Then
                locDataAux = locDataAux + "Y"
            ElseIf Mid(PMascara, Loci, 1) = "/" Then
            Else
                locDataAux = locDataAux + Mid(PMascara, Loci, 1)
            End If
        Next Loci
        funTiraMascaraData = locDataAux

    End Function

    ''' <summary>
    ''' Removes a trailing colon from the caller's ByRef string and returns it with all colons
    ''' removed, so "HH:MM:" returns "HHMM".
    ''' </summary>
    Private Function funTiraMascaraHora(ByRef PMascara As String)
        Dim Loci As Object
        Dim locDataAux As Object
        locDataAux = Nothing
        If Mid(PMascara, Len6(PMascara), 1) = ":" Then
            PMascara = Mid(PMascara, 1, Len6(PMascara) - 1)
        End If
        For Loci = 1 To Len6(PMascara) Step 1
            If Mid(PMascara, Loci, 1) <> ":" Then
                locDataAux = locDataAux + Mid(PMascara, Loci, 1)
            End If
        Next Loci
        funTiraMascaraHora = locDataAux
    End Function

End Class
