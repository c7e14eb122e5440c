' Validates and saves a formula edited on the form. The composition text built by MontaFormula
' from the parcel grid is checked for a base code, for the filter versus 'Zera Negativo' rule, for
' a leading '+' sign and for calculation-sequence loops before anything is written. One
' transaction then inserts or updates the Formula row and rebuilds its BaseFormula and
' FormulaRetDesprezar child rows by deleting and reinserting them. It may also rewrite verba
' calculation sequences. Resequencing, restoring verba security and clearing the form happen only
' after commit, and locProcessando marks a save in progress so a repeated call returns at once.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary
Imports LayoutsESocial
Imports System.IO
Imports GARMETIX.GP.Utils

Partial Public Class clrFormula
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns True when any of the listed two-letter codes occurs anywhere in the composition,
    ''' found by substring search. With no match, the initial False stands. The caller stores the
    ''' result in a Short, so True arrives there as -1.
    ''' </summary>
    Private Function FormulaTemBase(ByVal parDsComposicaoFormula As String) As Boolean

        FormulaTemBase = False

        If InStr(parDsComposicaoFormula, "VM") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "ZP") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "ZN") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "VB") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "VI") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "VL") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "IE") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "HC") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "CT") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "FS") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "CG") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "CL") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "CA") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "OV") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "MC") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "QI") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "QM") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "HI") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "HM") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "FI") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "VC") > 0 Then
            FormulaTemBase = True
        ElseIf InStr(parDsComposicaoFormula, "VA") > 0 Then
            FormulaTemBase = True
        End If

    End Function

    ''' <summary>
    ''' Returns False, after warning the user, when the composition uses a filter ("FI") and some
    ''' verba returned for a filter is absent from loccdVerbaZN. A composition without "FI" always
    ''' passes.
    ''' </summary>
    Private Function FormulaComFiltroTemZeraNegativo(ByVal parDsComposicaoFormula As String) As Boolean
        Dim cont As Short
        Dim contVerba As Short
        Dim rsVerbas As VBLibrary.DAORecordset
        Dim locMsg As String
        Dim locVerbas As String

        locMsg = ""
        locVerbas = ""

        FormulaComFiltroTemZeraNegativo = True
        If (InStr(parDsComposicaoFormula, "FI") > 0) Then
            ' Walks every filter code in loccdFiltro from index 1. For each one it reads the
            ' verbas that filter yields and collects those not covered.
            For cont = 1 To VB6ArrayMethods.UBound6(loccdFiltro, 1)
                rsVerbas = funCriticaFormulaComFiltroVerba(loccdFiltro(cont))
                Do While rsVerbas.EOF = False
                    ' A verba already listed in loccdVerbaZN jumps to proximo. It is skipped but
                    ' the recordset still advances, so the loop cannot stall.
                    For contVerba = 1 To VB6ArrayMethods.UBound6(loccdVerbaZN, 1)
                        If rsVerbas("cdVerba").Value = loccdVerbaZN(contVerba) Then
                            GoTo proximo
                        End If
                    Next
                    ' Builds a readable list. A record after position 0 is preceded by ", " and
                    ' switches the wording to the plural. The first record of a later filter gets
                    ' a bare "," only if something is already listed. Example: a filter yields
                    ' verbas 10 and 20, neither in ZN. The list becomes "10, 20" and the message
                    ' reads "das verbas: 10, 20".
                    If rsVerbas.AbsolutePosition > 0 Then
                        locVerbas += ", "
                        locMsg = " das verbas "
                    ElseIf cont > 1 Then
                        If Trim(locVerbas) <> "" Then
                            locVerbas += ","
                        End If
                    End If
                    locVerbas &= rsVerbas("cdVerba").Value

proximo:
                    rsVerbas.MoveNext()
                Loop
            Next
            ' Any collected verba fails the check. The message names them so the user can add them
            ' to the first parcel's 'Zera Negativo'.
            If Trim(locVerbas) <> "" Then
                FormulaComFiltroTemZeraNegativo = False
                supSMsgBox("A fórmula necessita a inclusão na primeira parcela do " & Chr(13) & "'Zera Negativo' " & If(Trim(locMsg) = "", "da verba", Trim(locMsg)) & ": " & locVerbas & ".", vbExclamation)
            End If
        End If
    End Function

    Public Sub sbbButtonBar_Grava()

        Dim cont As Short
        Dim cdVerba As String = ""
        Dim locDsComposicaoFormula As String = ""
        Dim locCdEtapa As Short

        ' Ignores the request while a previous save is still running.
        If locProcessando Then Exit Sub

        If supPermiteGravacao(Me.Form, False, True) = False Then Exit Sub

        On Error GoTo Trata_Erro

        If Trim(txtdsFormula.Text) = "" Then
            Call supSMsgBox("Falta informar descrição da Fórmula.", vbExclamation)
            Call supVoltaCampo(txtdsFormula)
            Exit Sub
        End If

        ' A True result from this eSocial check stops the save. The hourglass is reset here
        ' because the check may have set it.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call RemoveLinhasEmBrancoDaGridParcela()

        If glfGridParcela.Dados.Count = 0 Then
            supSMsgBox("A Fórmula deve possuir parcela.", vbExclamation)
            supVoltaCampo(txtdsFormula)
            Exit Sub
        End If

        ' Composition used only for validation. It is rebuilt after the loop check and the
        ' security call, and the rebuilt text is what gets saved.
        locDsComposicaoFormula = MontaFormula()

        If FormulaComFiltroTemZeraNegativo(locDsComposicaoFormula) = False Then
            supVoltaCampo(txtdsFormula)
            Exit Sub
        End If


        ' Stores 0 or -1. Besides the base codes, a composition containing "AR" is also accepted,
        ' but only when it has no "F" at all. That excludes anything with "FI" or "FS".
        locCdEtapa = FormulaTemBase(locDsComposicaoFormula)

        If locCdEtapa = 0 Then
            If InStr(locDsComposicaoFormula, "AR") > 0 Then
                If InStr(locDsComposicaoFormula, "F") = 0 Then
                    locCdEtapa = True
                End If
            End If
        End If

        If locCdEtapa = 0 Then
            supSMsgBox("A Fórmula está incompleta.", vbExclamation)
            supVoltaCampo(txtdsFormula)
            Exit Sub
        End If

        ' correção para sinal inicial
        If locDsComposicaoFormula <> "" Then
            ' The sign check looks at the third character of the composition, which must be the
            ' sign of the first term.
            If Mid(locDsComposicaoFormula, 3, 1) <> "+" Then
                supSMsgBox("Fórmula deve iniciar com sinal '+'.", vbExclamation)
                supVoltaCampo(txtdsFormula)
                Exit Sub
            End If
        End If

        If supAmbienteDesktop Then
            pnlAviso.Visible = True
            pnlAviso.Refresh()
        End If

        ' fim correção

        locAtualiza = 0

        ' Rejects a formula whose verbas would depend on themselves in the calculation sequence.
        ' The critique file Formula.txt in the application folder can then be opened. locAtualiza
        ' is zeroed just before this, so a nonzero value at the sequence update comes from the
        ' calls made after the reset.
        If Verifica_Loop_Formula(CShort(0), CShort(mskcdFormula.Text)) = -1 Then
            supSMsgBox("Existe dependência na Sequência de Cálculo.", vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If supAmbienteDesktop Then
                pnlAviso.Visible = False
            End If
            If supFMsgBox("Deseja visualizar o arquivo de críticas?", vbQuestion + vbYesNo, 0) = vbYes Then
                supVisualizacaoRelatorio(True, VB6Methods.App6.Path & "\Formula.txt")
            End If

            Exit Sub
        End If

        ' Marks the save as running and suspends verba security with "N". The same call with "S"
        ' after commit restores it.
        locProcessando = -1
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Call Atualiza_Seguranca_Verba("N")

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        locDsComposicaoFormula = MontaFormula()

        If supAmbienteDesktop Then pnlAviso.Caption = "Aguarde... Gravando Fórmula"

        Call supBeginTrans()

        ' An empty snpFormula means no stored record is loaded, so the formula is inserted.
        ' Otherwise the existing row keyed by cdFormula is updated.
        If snpFormula.EOF Then

            glbSQL = "INSERT INTO Formula ("
            glbSQL = glbSQL & "cdFormula, "
            glbSQL = glbSQL & "dsFormula, "
            glbSQL = glbSQL & "dsComposicaoFormula, "
            glbSQL = glbSQL & "nrEtapaBaseCalculo, "
            glbSQL = glbSQL & "nrEtapaComplemento, "
            glbSQL = glbSQL & "nrEtapaBaseCalculoR, "
            glbSQL = glbSQL & "nrEtapaComplementoR, "
            glbSQL = glbSQL & "inRetificacaoMovto, "
            glbSQL = glbSQL & "inRetificacaoMovtoCompl) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & mskcdFormula.Text
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtdsFormula.Text) & Chr(34)
            ' The trimmed composition is stored with " # " appended. Quotes are doubled because
            ' the value sits between Chr(34) delimiters.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(locDsComposicaoFormula) & " # ") & Chr(34)
            glbSQL = glbSQL & ", " & locEtapaBaseCalculo
            glbSQL = glbSQL & ", " & locEtapaComplemento
            glbSQL = glbSQL & ", " & locEtapaBaseCalculoResultado
            glbSQL = glbSQL & ", " & locEtapaComplementoResultado
            ' Checkbox Value 1 is stored as -1 and anything else as 0, matching the Boolean
            ' convention used elsewhere in this code.
            glbSQL = glbSQL & ", " & If(chkConsiderarRetificacaoMovimento.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", " & If(chkConsiderarRetificacaoMovimentoComplementar.Value = 1, "-1", "0")
            glbSQL = glbSQL & ")"
            eSocial_LogParametrosCalculo_Grava("Fórmula", "INC FORMULA -  CdFormula:" & mskcdFormula.Text)
        Else

            glbSQL = "UPDATE Formula SET "
            glbSQL = glbSQL & "cdFormula = " & mskcdFormula.Text
            glbSQL = glbSQL & ", dsFormula = " & Chr(34) & supDuplicaAspas(txtdsFormula.Text) & Chr(34)
            glbSQL = glbSQL & ", dsComposicaoFormula = " & Chr(34) & supDuplicaAspas(Trim(locDsComposicaoFormula) & " # ") & Chr(34)
            glbSQL = glbSQL & ", nrEtapaBaseCalculo = " & locEtapaBaseCalculo
            glbSQL = glbSQL & ", nrEtapaComplemento = " & locEtapaComplemento
            glbSQL = glbSQL & ", nrEtapaBaseCalculoR = " & locEtapaBaseCalculoResultado
            glbSQL = glbSQL & ", nrEtapaComplementoR = " & locEtapaComplementoResultado
            glbSQL = glbSQL & ", inRetificacaoMovto = " & If(chkConsiderarRetificacaoMovimento.Value = 1, "-1", "0")
            glbSQL = glbSQL & ", inRetificacaoMovtoCompl = " & If(chkConsiderarRetificacaoMovimentoComplementar.Value = 1, "-1", "0")
            glbSQL = glbSQL & " WHERE " + "CdFormula = " + mskcdFormula.Text
            eSocial_LogParametrosCalculo_Grava("Fórmula", "ALT FORMULA -  CdFormula:" & mskcdFormula.Text & " nrEtapaBaseCalculo : " & locEtapaBaseCalculo & " nrEtapaComplemento : " & locEtapaComplemento & " nrEtapaBaseCalculoR : " & locEtapaBaseCalculoResultado & " nrEtapaComplementoR : " & locEtapaComplementoResultado & " inRetificacaoMovto : " & If(chkConsiderarRetificacaoMovimento.Value = 1, "-1", "0") & " inRetificacaoMovtoCompl : " & If(chkConsiderarRetificacaoMovimentoComplementar.Value = 1, "-1", "0"))
        End If

        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Trata_Erro

        If supAmbienteDesktop Then pnlAviso.Caption = "Aguarde... Gravando Base de Fórmula"

        ' The child rows are replaced wholesale. Deleting first means rows removed from the grid
        ' disappear and the reinsert cannot duplicate keys.
        glbSQL = "DELETE FROM BaseFormula WHERE CdFormula = " + mskcdFormula.Text
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Trata_Erro

        Dim apos As Short
        Dim idxCol As Short

        apos = 0
        'Inserir Parcela
        glfGridParcela.Dados.MoveFirst()
        ' Each grid row is one parcel. apos counts rows from 1 and is written as CdEtapa.
        Do Until glfGridParcela.Dados.EOF = True
            apos += 1
            idxCol = 0
            ' Cells are read as columns C1..Cn. idxCol counts only non-empty cells, so blanks
            ' between codes do not leave gaps in SqBaseFormula.
            For cont = 1 To glfGridParcela.Dados.FieldCount

                If glfGridParcela.Dados.FieldByName("C" & cont).AsString <> "" Then
                    cdVerba = glfGridParcela.Dados.FieldByName("C" & cont).AsString
                    idxCol += 1
                    'Gravação da base de fórmula sempre considerando na tabela BaseFormula a ETAPA 1
                    glbSQL = "INSERT INTO BaseFormula ("
                    glbSQL = glbSQL & "cdFormula, "
                    glbSQL = glbSQL & "CdEtapa, "
                    glbSQL = glbSQL & "TpEtapa, "
                    glbSQL = glbSQL & "SqBaseFormula, "
                    glbSQL = glbSQL & "tpLancamento, "
                    glbSQL = glbSQL & "cdConteudo, "
                    glbSQL = glbSQL & "TpOperacao, "
                    glbSQL = glbSQL & "InMesReferencia) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & mskcdFormula.Text
                    glbSQL = glbSQL & ", " & apos
                    glbSQL = glbSQL & ", " & 1
                    glbSQL = glbSQL & ", " & idxCol
                    ' The cell text is cut by position. Example: "+ VB001201" gives TpOperacao
                    ' "+", tpLancamento "VB", cdConteudo 12 and InMesReferencia 1. A non-numeric
                    ' slice makes CShort raise an error, which sends control to Trata_Erro.
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(cdVerba, 3, 2)) & Chr(34)
                    glbSQL = glbSQL & ", " & CShort(Mid(cdVerba, 5, 4))
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(cdVerba, 1, 1)) & Chr(34)
                    glbSQL = glbSQL & ", " & CShort(Mid(cdVerba, 9, 2))
                    glbSQL = glbSQL & ")"
                    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Trata_Erro

                    eSocial_LogParametrosCalculo_Grava("Fórmula", "INC BASEFORMULA -  CdFormula:" & mskcdFormula.Text & " CdEtapa : " & apos & " TpEtapa : " & 1 & "  SqBaseFormula : " & idxCol)

                End If

            Next

            glfGridParcela.Dados.MoveNext()
        Loop

        ' The verbas to disregard on retification are replaced the same way, by deleting all of
        ' them and reinserting from the grid.
        glbSQL = "DELETE FROM FormulaRetDesprezar WHERE CdFormula = " + mskcdFormula.Text
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Trata_Erro

        glfGridVerbas.Dados.MoveFirst()

        Do Until glfGridVerbas.Dados.EOF

            ' Rows whose cdVerba reads as 0, such as empty rows, are not written.
            If glfGridVerbas.Dados.FieldByName("cdVerba").AsInteger > 0 Then

                glbSQL = "INSERT INTO FormulaRetDesprezar ("
                glbSQL = glbSQL & "CdFormula, "
                glbSQL = glbSQL & "CdVerba) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & mskcdFormula.Text
                glbSQL = glbSQL & ", " & glfGridVerbas.Dados.FieldByName("cdVerba").AsInteger
                glbSQL = glbSQL & ")"
                If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Trata_Erro

                eSocial_LogParametrosCalculo_Grava("Fórmula", "INC FORMULARETDESPREZAR -  CdFormula:" & mskcdFormula.Text & " CdVerba : " & glfGridVerbas.Dados.FieldByName("cdVerba").AsInteger)

            End If

            glfGridVerbas.Dados.MoveNext()

        Loop

        ' Only when locAtualiza became nonzero after its reset is each entry of
        ' arrayVerbaSequencia written back to Verba.sqCalculo. These updates run inside the same
        ' transaction.
        If locAtualiza <> 0 Then

            For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)

                If supAmbienteDesktop Then pnlAviso.Caption = "Aguarde... Atualizando Sequência das Verbas (" & VB6Methods.Format6(arrayVerbaSequencia(x).cdVerba, "0000") & ")"

                glbSQL = "UPDATE Verba SET "
                glbSQL = glbSQL & "sqCalculo = " & arrayVerbaSequencia(x).SqCalculo
                glbSQL = glbSQL & " WHERE " & "CdVerba = " & arrayVerbaSequencia(x).cdVerba

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then GoTo Trata_Erro

            Next
        End If

        Call supLogAtualizacao(sbbButtonBar.Menu, If(snpFormula.EOF, "INC", "ALT") & " FORMULA - cdFormula: " + mskcdFormula.Text)

        ' Everything from the Formula row to the sequence updates is committed together here.
        Call supCommitTrans()

        ' Runs after commit, so a failure in it cannot undo the saved formula.
        Call Resequencializar(10000)

        Call Atualiza_Seguranca_Verba("S")

        locProcessando = 0

        ' Clearing the form also resets the controls, so the next save starts from an empty
        ' screen.
        Call supLimpaForm(Me.Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If supAmbienteDesktop Then pnlAviso.Visible = False

        Exit Sub

' Hides the notice and restores the pointer before deciding what to do. A result of 1 from
' supVerificaErro retries the failing statement with Resume. A result of 2 clears the form. Any
' other result simply leaves the routine.
Trata_Erro:

        If supAmbienteDesktop Then pnlAviso.Visible = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
        End Select

    End Sub

End Class
