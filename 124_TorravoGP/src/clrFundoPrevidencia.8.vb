' Checks whether linking a pension fund's verba into one of three fixed formulas creates a
' calculation-sequence loop, and sends an eSocial S1000 change when the principal RPPS checkbox
' requires it. The loop check rewrites the target formula in the shared array glfArrVerbaSequencia
' and recomputes its calculation sequence. It then walks the pending verbas through the shared
' glfVerbaPendente list and glfIndice. The dependencies it finds are written to a text report
' through file handle 1, which stays open for the whole check.
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SUControls
Imports LayoutsESocial

Partial Public Class clrFundoPrevidencia
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    Friend Enum TipoFundo
        PrevidenciaComplementar = 1
        FAPI = 2
        FUNPRESP = 3
    End Enum
    Friend Enum enuTipoPlanoFundoPrevidencia
        enuTipoPlano_RPPS = 0
        enuTipoPlano_PrevidenciaComplementar = 1
        enuTipoPlano_SeguroSaude = 2
    End Enum
    Dim glfLinha As String = ""
    Dim glfNmDiretorio As String = ""
    Dim glfNmArquivo As String = ""
    Public WithEvents lblTipoFundoPrevidencia As SUControls.ISULabel
    Public WithEvents cmdUltimoFundoPrevidencia As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Sub EnviarParaFilaEsocial()

        Dim classeLayoutS1000 As clseSocialLayoutS1000 = New clseSocialLayoutS1000
        Dim chave As GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000 = New GARMETIX.eSocial.Layouts.Chaves.GP.ChaveS1000

        Try

            ' Skips the S1000 change only when the box is unchecked and equals the value held in
            ' lofchkRppsPrincipal; a checked box or any difference goes on.
            If (chkRppsPrincipal.Value = 0 AndAlso lofchkRppsPrincipal = chkRppsPrincipal.Value) Then
                Exit Sub
            End If

            ' The key created at declaration is replaced by the one ObterChave returns, and that
            ' key is passed to Alterar.
            chave = classeLayoutS1000.ObterChave
            classeLayoutS1000.Alterar(chave)

            Exit Sub

        Catch ex As Exception

            ' Errors are shown in a message box and not rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, False), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' PCampo picks the source field and target formula: 1 uses mskcdVerba5 with 1178, 2 uses
    ''' mskcdVerba6 with 1177, and any other value uses mskcdVerba7 with 1176. The function returns
    ''' whatever Loop_Verba_Pendente_Work reports.
    ''' </summary>
    Private Function Verifica_Loop_Verba(ByVal PCampo) As Short
        Dim wfiVerba As Int16
        Dim wflSequencia As Int16

        Verifica_Loop_Verba = 0

        FileOpen6(1, App6.Path & "\FundoPre.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If PCampo = 1 Then
            FilePrintLine6(1, "Tipo Fundo Prev.: " & mskcdFundoPrevidencia.Text & " Verba: " & mskcdVerba5.Text)
        ElseIf PCampo = 2 Then
            FilePrintLine6(1, "Tipo Fundo Prev.: " & mskcdFundoPrevidencia.Text & " Verba: " & mskcdVerba6.Text)
        Else
            FilePrintLine6(1, "Tipo Fundo Prev.: " & mskcdFundoPrevidencia.Text & " Verba: " & mskcdVerba7.Text)
        End If

        InstanciaProgressoAtualiza("Aguarde...", "Verificando Sequência de Cálculo.", "", "", 0)

        ' Runs before any glfArrVerbaApontador lookup below.
        CarregaVerba()

        If PCampo = 1 Then
            wfiVerba = 1178
            glfFormula = 1178
            ' CShort throws if the field text is not numeric.
            wflSequencia = CShort(mskcdVerba5.Text)
        ElseIf PCampo = 2 Then
            wfiVerba = 1177
            glfFormula = 1177
            wflSequencia = CShort(mskcdVerba6.Text)
        Else
            wfiVerba = 1176
            glfFormula = 1176
            wflSequencia = CShort(mskcdVerba7.Text)
        End If


        ' Keeps the text before the first "#", inserts "+ VM", the sequence padded to four digits
        ' and "00", then appends everything from the first " #". For example, 12 becomes "+
        ' VM001200".
        glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).dsFormula = Mid(glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).dsFormula, 1, InStr(glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).dsFormula, "#") - 1) + "+ VM" + Format6(wflSequencia, "0000", 0, 0) + "00" + Mid(glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).dsFormula, InStr(glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).dsFormula, " #"))

        glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).SqCalculo = Sequencia_Calculo_Work(wfiVerba)

        glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).inMovimentou = True

        SubstituiVerbaMediaFormula()

        glfIndice = 0
        ' Resets the pending list to a single slot 0 that acts as a placeholder; the report loop
        ' starts at 1, so this slot is never printed.
        Redim6(glfVerbaPendente, 0, 0)

        glfVerbaPendente(0).cdVerba = 0
        glfVerbaPendente(0).CdFormula = 0
        glfVerbaPendente(0).InAlterouSequencia.Value = "S"

        ' Starts the pending walk from the target verba and its newly computed sequence.
        Verba_Pendente_Work(wfiVerba, glfArrVerbaSequencia(glfArrVerbaApontador(wfiVerba).Apontador).SqCalculo, 0)

        Verifica_Loop_Verba = Loop_Verba_Pendente_Work()

        FilePrintLine6(1, " ")
        FilePrintLine6(1, " Origem  Sequencia  Pendente   Sequencia   Fórmula  Movimentou")
        ' Each line shows the origin verba and its sequence, the pending verba and its sequence,
        ' the formula, and the altered flag.
        For glfIndice = 1 To UBound6(glfVerbaPendente, 1)
            FilePrintLine6(1, Format6(glfVerbaPendente(glfIndice).cdverbaOrigem, "@@@@@@@", 0, 0) & "    " & Format6(glfArrVerbaSequencia(glfArrVerbaApontador(glfVerbaPendente(glfIndice).cdverbaOrigem).Apontador).SqCalculo, "@@@@@@@", 0, 0) & _
                "   " & Format6(glfVerbaPendente(glfIndice).cdVerba, "@@@@@@@", 0, 0) & "    " & Format6(glfArrVerbaSequencia(glfArrVerbaApontador(glfVerbaPendente(glfIndice).cdVerba).Apontador).SqCalculo, "@@@@@@@@", 0, 0) & _
                "   " & Format6(glfVerbaPendente(glfIndice).CdFormula, "@@@@@@@", 0, 0) & "      " & glfVerbaPendente(glfIndice).InAlterouSequencia.Value)
        Next glfIndice

        FileClose6(1)

    End Function

End Class
