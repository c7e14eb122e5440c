' Turns a generator field's formula string into form state and handles several of the form's
' controls. The shared glbParametroCampoGerador.dsFormula is parsed by two routines.
' CarregaArrayFormula builds ArrayFormula rows that name fields by their formula number in
' TabPosicaoCampo. CarregaArrayVerba builds ArrayVerba rows with looked-up descriptions and also
' sets the month and complement controls. Both skip a 2-character prefix, read 11-character tokens
' and finish by calling IncluiNovaLinhaFormula or IncluiNovaLinha, while the event handlers copy
' combo choices into glbParametroCampoGerador, toggle dependent inputs, or write one field's text
' into its partner field (9022 or 9023) in GERADORCAMPO.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum
Imports SULibrary.modSUTrucks
Imports SULibrary.modSUGeral
Imports SULibrary.modSUSQL
Imports SULibrary.modSUSTR
Imports Torravo.GP.modRotinas
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.ErrorHandler

Imports SULibrary.modSULIB
Imports Torravo.GP.modGERADOR
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmGeradorCampo
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' One row per matched formula token: campo1 is the field label, campo2 the token's first
    ''' character, campo3 its characters 5-8 (the field formula number) and campo4 its characters
    ''' 9-10.
    ''' </summary>
    Dim ArrayFormula() As typQualquer
    ''' <summary>
    ''' One row per token: campo1 is the 4-character code, campo2 its looked-up description, campo3
    ''' the token's first character and campo4 its characters 9-10.
    ''' </summary>
    Dim ArrayVerba() As typQualquer
    Dim locNiveis() As typQualquer
    Dim x As Short
    Dim locSalvaCursor As Short
    Dim locIndex As Short
    Dim locnmForm As String
    Dim locinImprimeDescricao As Short
    Dim locCdCampo As Short
    Dim loctpCampo As VB6FixedString
    Dim locNrDecimaisCampo As Short
    ''' <summary>
    ''' Holds the last arrow key (38 up, 40 down) pressed in cboMascaraCampo; it is set back to 0
    ''' when the combo loses focus.
    ''' </summary>
    Dim locKeyCode As Short
    Dim LocdsMascaraCampo As String

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public lblCampoAcumulador As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblComum As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label2 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    ''' <summary>
    ''' Rebuilds ArrayFormula from the formula string, keeping only tokens whose number matches a
    ''' TabPosicaoCampo entry.
    ''' </summary>
    Private Sub CarregaArrayFormula()
        Dim loclocPosInicial As String

        ' A formula of "& #" holds no tokens, so parsing is skipped and only the new row is added.
        If VB.Trim(glbParametroCampoGerador.dsFormula) <> "& #" Then
            ' Drops the 2-character prefix so that each token starts at position 1.
            loclocPosInicial = VB.Mid(glbParametroCampoGerador.dsFormula, 3)
            Do While True
                ReDim Preserve ArrayFormula(0 To VB6ArrayMethods.UBound6(ArrayFormula, 1) + 1)
                ArrayFormula(VB6ArrayMethods.UBound6(ArrayFormula, 1)).campo3 = VB.Mid(loclocPosInicial, 5, 4)

                For i As Short = 0 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)

                    ' CShort needs characters 5-8 to be numeric, or it raises. For example, "0012"
                    ' gives 12, and the label becomes that entry's dsCampo followed by " - 12".
                    If TabPosicaoCampo(i).nrCampoFormula = CShort(ArrayFormula(VB6ArrayMethods.UBound6(ArrayFormula, 1)).campo3) Then
                        ArrayFormula(VB6ArrayMethods.UBound6(ArrayFormula, 1)).campo1 = TabPosicaoCampo(i).dsCampo & " - " & CShort(ArrayFormula(VB6ArrayMethods.UBound6(ArrayFormula, 1)).campo3)
                        Exit For
                    End If

                Next
                ArrayFormula(VB6ArrayMethods.UBound6(ArrayFormula, 1)).campo2 = VB.Mid(loclocPosInicial, 1, 1)
                ArrayFormula(VB6ArrayMethods.UBound6(ArrayFormula, 1)).campo4 = VB.Mid(loclocPosInicial, 9, 2)

                ' An empty label means no field has that number, so the row just added is removed
                ' again.
                If VB.Trim(ArrayFormula(VB6ArrayMethods.UBound6(ArrayFormula, 1)).campo1) = "" Then
                    ReDim Preserve ArrayFormula(0 To VB6ArrayMethods.UBound6(ArrayFormula, 1) - 1)
                End If

                ' Each token takes 11 characters, so the next one starts at position 12.
                loclocPosInicial = VB.Mid(loclocPosInicial, 12)
                ' Parsing stops at the closing "#" or when nothing is left.
                If VB.Trim(loclocPosInicial) = "#" Or VB.Trim(loclocPosInicial) = "" Then
                    Exit Do
                End If
            Loop
        End If

        IncluiNovaLinhaFormula()

    End Sub

    ''' <summary>
    ''' Rebuilds ArrayVerba from the formula string, and sets cboMes, mskMes, cboOperacao and
    ''' txtValorComplemento from the same text.
    ''' </summary>
    Private Sub CarregaArrayVerba()
        Dim loclocPosInicial As String
        Dim strValorComplemento As String

        loclocPosInicial = ""
        strValorComplemento = ""

        If VB.Trim(glbParametroCampoGerador.dsFormula) <> "& #" Then
            loclocPosInicial = VB.Mid(glbParametroCampoGerador.dsFormula, 3)
            ' A "]" marks a trailing complement after the "#". The token part is cut to end at the
            ' "#", so the loop still finds its end marker.
            If VB.InStr(loclocPosInicial, "]") > 0 Then
                strValorComplemento = VB.Trim(VB.Mid(loclocPosInicial, VB.InStr(loclocPosInicial, "#") + 1))
                loclocPosInicial = VB.Mid(loclocPosInicial, 1, VB.InStr(loclocPosInicial, "#"))
            Else
                strValorComplemento = ""
            End If

            Do While True
                ReDim Preserve ArrayVerba(0 To VB6ArrayMethods.UBound6(ArrayVerba, 1) + 1)
                ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo1 = VB.Mid(loclocPosInicial, 5, 4)

                ' Characters 3-4 choose the lookup: "AF" looks up an absence code, "FT" a time
                ' band, and any other code a verba.
                If VB.Mid(loclocPosInicial, 3, 2) = "AF" Then
                    If Val(VB.Mid(loclocPosInicial, 5, 4)) = 0 Then
                        ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo2 = "Todos"
                    Else
                        ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo2 = ProcuraAfastamento(VB.Mid(loclocPosInicial, 5, 4))
                    End If
                ElseIf VB.Mid(loclocPosInicial, 3, 2) = "FT" Then
                    ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo2 = ProcuraFaixaTempo(VB.Mid(loclocPosInicial, 5, 4))
                Else
                    ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo2 = modComum.Procuraverba(VB.Mid(loclocPosInicial, 5, 4), "A")
                End If
                ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo3 = VB.Mid(loclocPosInicial, 1, 1)
                ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo4 = VB.Mid(loclocPosInicial, 9, 2)
                loclocPosInicial = VB.Mid(loclocPosInicial, 12)

                ' This runs for every token, so cboMes ends up showing the month code of the last
                ' token.
                Select Case ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo4

                    Case "99"
                        cboMes.ListIndex = 0

                    Case "97"
                        cboMes.ListIndex = 1

                    Case "98"
                        cboMes.ListIndex = 2

                    Case "Mês"
                        cboMes.ListIndex = 3
                        mskMes.Text = VB6Methods.Format6(ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo4, "00", 0, 0)


                    ' Any other two characters count as an explicit month, shown two-digit in
                    ' mskMes. For example, "05" selects index 3 and shows "05".
                    Case Else
                        cboMes.ListIndex = 3
                        mskMes.Text = VB6Methods.Format6(ArrayVerba(VB6ArrayMethods.UBound6(ArrayVerba, 1)).campo4, "00", 0, 0)

                End Select

                If VB.Trim(loclocPosInicial) = "#" Or VB.Trim(loclocPosInicial) = "" Then
                    Exit Do
                End If
            Loop
        End If

        ' The month box is shown only when the explicit-month entry (index 3) is selected.
        If cboMes.ListIndex = 3 Then
            mskMes.Visible = True
        Else
            mskMes.Visible = False
        End If


        If strValorComplemento = "" Then
            cboOperacao.ListIndex = -1
            txtValorComplemento.Text = ""
        Else
            cboOperacao.ListIndex = Procura_listindex((cboOperacao), VB.Mid(strValorComplemento, 1, 1))
            ' The first character picks the operation, and the first and last characters are
            ' dropped from the value. For example, "+10]" gives operation "+" and value "10".
            txtValorComplemento.Text = VB.Mid(strValorComplemento, 2, VB6Methods.Len6(strValorComplemento) - 2)
        End If

        IncluiNovaLinha()
        tgrVerba.Refresh(0)

    End Sub

    ''' <summary>
    ''' Fills column 1's value list in trgFormula with the numeric fields of the current record type
    ''' that have a formula number.
    ''' </summary>
    Private Sub CarregalstCampo()

        Dim j As Short
        Dim x As Short

        ' This local x hides the form-level x. It is incremented before use, so the first entry
        ' goes in slot 1.
        x = 0
        trgFormula.ColumnIndex = 1
        For j = 0 To UBound(TabPosicaoCampo)
            ' Field 9007 is never offered as a formula operand.
            If TabPosicaoCampo(j).cdCampo <> 9007 Then
                If TabPosicaoCampo(j).cdTipoRegistro = glbParametroCampoGerador.cdTipoRegistro And TabPosicaoCampo(j).tpCampo = "N" And TabPosicaoCampo(j).nrCampoFormula > 0 Then
                    x = x + 1
                    trgFormula.VListData(x) = TabPosicaoCampo(j).dsCampo & " - " & TabPosicaoCampo(j).nrCampoFormula
                    trgFormula.VListText(x) = TabPosicaoCampo(j).dsCampo & " - " & TabPosicaoCampo(j).nrCampoFormula
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Given field 9022 or 9023 on a line, writes dsCampo into the other field of that pair on the
    ''' same line, but only if that row exists.
    ''' </summary>
    Private Sub funGeraModificaFinalizacaoXML(ByVal nrLinha As Object, ByVal nrCampo As Short, ByVal dsCampo As String)
        Dim LocCdFinaliza As Short

        ' Any code other than 9022 is treated as 9023, so its partner is 9022.
        If nrCampo = 9022 Then
            LocCdFinaliza = 9023
        Else
            LocCdFinaliza = 9022
        End If

        glbSQL = "SELECT * FROM GERADORCAMPO Where cdCampo = " & LocCdFinaliza
        glbSQL = glbSQL & " and nrlinha = " & (nrLinha)
        '01 Create Snapshot
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdoOpenSnapshot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            '02 montando SQL
            glbSQL = "UPDATE GERADORCAMPO set dsCampo = """ & VB.Replace(dsCampo, """", """""") & """"
            glbSQL = glbSQL & " Where cdCampo = " & (LocCdFinaliza)
            glbSQL = glbSQL & " and nrlinha = " & (nrLinha)
            '03 Executando o SQL
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdoExecute, glbPlataforma) Then
            End If
        End If
        '04 Fechando o ponteiro
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' On leaving the combo, stores the chosen accumulator number, or 0 when nothing is selected.
    ''' </summary>
    Private Sub cboCampoAcumulador_Leave() Handles cboCampoAcumulador.Leave
        Try
            If cboCampoAcumulador.ListIndex = -1 Then
                glbParametroCampoGerador.nrCampoAcumulador = 0
            Else
                ' Accumulator 56 is not stored, so the earlier nrCampoAcumulador stays as it was.
                If glbCampoAcumuladorGerador(cboCampoAcumulador.ListIndex).nrCampoAcumulador <> 56 Then
                    glbParametroCampoGerador.nrCampoAcumulador = glbCampoAcumuladorGerador(cboCampoAcumulador.ListIndex).nrCampoAcumulador
                End If
            End If
        Catch excp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboMascaraCampo_Change() Handles cboMascaraCampo.Change
        Try
            ColocaMascaraCampo()

        Catch excp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboMascaraCampo_Enter() Handles cboMascaraCampo.Enter

    End Sub

    ''' <summary>
    ''' Only the up and down arrows re-apply the mask here, so the mask follows the highlighted item
    ''' as the user scrolls.
    ''' </summary>
    Private Sub cboMascaraCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboMascaraCampo.KeyDown

        Try

            If (KeyCode <> 38) And (KeyCode <> 40) Then Exit Sub
            locKeyCode = KeyCode
            cboMascaraCampo_Change()
        Catch excp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboMascaraCampo_Leave() Handles cboMascaraCampo.Leave
        Try
            ' Clears the arrow key before the final mask update on leaving.
            locKeyCode = 0
            ColocaMascaraCampo()

        Catch excp As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboMes_Click() Handles cboMes.Click

        Try

            ' The month box is used only for the "Mês" choice.
            If cboMes.Text = "Mês" Then
                mskMes.Visible = True
            Else
                mskMes.Visible = False
            End If

        Catch excp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboRepeteRegistro_Click() Handles cboRepeteRegistro.Click

        Try
            ' A repeat count applies only to "Linha"; any other choice hides the count and resets
            ' it to "0".
            If cboRepeteRegistro.Text = "Linha" Then
                mskNumeroRepeticoes.Visible = True
                mskNumeroRepeticoes.Enabled = True
            Else
                mskNumeroRepeticoes.Visible = False
                mskNumeroRepeticoes.Enabled = False
                mskNumeroRepeticoes.Text = "0"
            End If

        Catch excp As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Const CN_EXCLUI As String = "EXCLUI"
    Private Const CN_ATUALIZA As String = "ATUALIZA"
    ''' <summary>
    ''' WM_USER is &amp;H400 (1024), so CB_FINDSTRING is 1036 and CB_FINDSTRINGEXACT is 1048.
    ''' </summary>
    Private Const WM_USER As Short = &H400S
    Private Const CB_FINDSTRING As Short = WM_USER + 12
    Private Const CB_FINDSTRINGEXACT As Short = WM_USER + 24
    Private locPrimeiraVez As Short

    Private locOrdemCampos() As typOrdemCampos

End Class
