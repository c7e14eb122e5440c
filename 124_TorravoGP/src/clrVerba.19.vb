' Part of the clrVerba controller that keeps other verbas' formulas in step with the incidence
' settings of the verba being edited. Verifica_Loop_Verba reads three incidence list boxes: one
' for positive incidence, one for negative and one for verbas that should no longer reference it.
' It rewrites the matching formula strings held in arrayVerbaSequencia, recomputes the edited
' verba's calculation sequence and passes it to the pending-verba routines, logging their findings
' to Verba.txt. VerificaFormulaIncidencia checks the database for a formula link between a verba
' and an incidence, and VerificaDescricaoIncidencia turns hyphens in a description into spaces.
' The arrays used here are class state shared with CarregaVerba and the *_Work routines.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.Utils
Imports System.IO
Imports Torravo.GP.gpOLD
Imports GARMETIX.Suporte.UI
Imports Torravo.GP.GP.Comum
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary

Partial Public Class clrVerba
	Inherits SULibrary.SUControlador


    
    'UPGRADE_WARNING: Lower bound of array locVerbaPendente was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D2FC-476F-82EC-62AAD5DA7570"'


    Private Function Verifica_Loop_Verba(ByVal PVerba As Object, ByVal PFormula As Object) As Short
        Dim X As Short
        Dim Incidencia As Short

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Output mode replaces any earlier Verba.txt, so the file holds only this run's log; file
        ' number 1 stays open until FileClose6 at the end.
        VB6FileMethods.FileOpen6(1, VB6Methods.App6.Path & "\Verba.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        VB6FileMethods.FilePrintLine6(1, "Código: " & mskcdVerba.Text & " Descrição: " & Trim(DirectCast(txtdsVerba, SUControls.ISUMask).Text))

        Verifica_Loop_Verba = 0

        ' CarregaVerba runs before the loops, which read and modify arrayVerbaSequencia through
        ' arrayVerbaApontador.
        Call CarregaVerba()

        ' locArrayIncidencia restarts with one element at index 0; each changed incidence is
        ' appended after it, so slot 0 stays empty.
        ReDim locArrayIncidencia(0)

        For X = 0 To DirectCast(lstVerbaIncidenciaPositivo, SUControls.ISUListBox).ListCount - 1

            ' The four characters after "#" in the list text give the incidence verba code, which
            ' arrayVerbaApontador maps to that verba's row in arrayVerbaSequencia.
            Incidencia = CShort(Trim(Mid(DirectCast(lstVerbaIncidenciaPositivo, SUControls.ISUListBox).List(X), InStr(DirectCast(lstVerbaIncidenciaPositivo, SUControls.ISUListBox).List(X), "#") + 1, 4)))

            ' The searched token is the edited code padded to four digits plus "00", so code 12
            ' gives "001200"; zero means the incidence formula does not yet reference this verba.
            If InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") = 0 Then
                ' Builds the formula as the text before its first "#", then "+ VM001200" for code
                ' 12, then the rest starting at the first " #"; this relies on the formula holding
                ' a "#" marker.
                arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula = Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, 1, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, "#") - 1) & "+ VM" & VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00" & Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, " #"))

                ' Grows the array by one and stores the four characters after " - " in the list
                ' text, recording each incidence whose formula was changed.
                ReDim Preserve locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1) + 1)
                locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1)) = Trim(Mid(DirectCast(lstVerbaIncidenciaPositivo, SUControls.ISUListBox).List(X), (InStr(DirectCast(lstVerbaIncidenciaPositivo, SUControls.ISUListBox).List(X), " - ") + 3), 4))
            Else
                ' Terms are written as "- VM001200", so the sign sits four characters before the
                ' token. Only a "-" leads to a change; an existing "+" term is left alone and not
                ' recorded.
                If Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") - 4, 1) = "-" Then
                    ' Flips the sign in place. For "A - VM001200 B" the token is at 7, so Mid(1,
                    ' 2) keeps "A ", then "+ VM001200" is added, then Mid(13) adds " B", giving "A
                    ' + VM001200 B".
                    arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula = Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, 1, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") - 5) & "+ VM" & VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00" & Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") + 6)

                    ReDim Preserve locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1) + 1)
                    locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1)) = Trim(Mid(DirectCast(lstVerbaIncidenciaPositivo, SUControls.ISUListBox).List(X), (InStr(DirectCast(lstVerbaIncidenciaPositivo, SUControls.ISUListBox).List(X), " - ") + 3), 4))
                End If
            End If
        Next X

        ' Mirrors the positive pass with "- VM" terms: a missing term is added with a minus sign
        ' and an existing "+" term is flipped to "-".
        For X = 0 To DirectCast(lstVerbaIncidenciaNegativo, SUControls.ISUListBox).ListCount - 1
            Incidencia = CShort(Trim(Mid(DirectCast(lstVerbaIncidenciaNegativo, SUControls.ISUListBox).List(X), InStr(DirectCast(lstVerbaIncidenciaNegativo, SUControls.ISUListBox).List(X), "#") + 1, 4)))

            If InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") = 0 Then
                arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula = Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, 1, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, "#") - 1) & "- VM" & VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00" & Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, " #"))

                ReDim Preserve locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1) + 1)
                locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1)) = Trim(Mid(DirectCast(lstVerbaIncidenciaNegativo, SUControls.ISUListBox).List(X), (InStr(DirectCast(lstVerbaIncidenciaNegativo, SUControls.ISUListBox).List(X), " - ") + 3), 4))
            Else
                ' Only a "+" sign is flipped here; a term that is already negative is left
                ' unchanged and not recorded.
                If Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") - 4, 1) = "+" Then
                    arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula = Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, 1, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") - 5) & "- VM" & VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00" & Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") + 6)

                    ReDim Preserve locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1) + 1)
                    locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1)) = Trim(Mid(DirectCast(lstVerbaIncidenciaNegativo, SUControls.ISUListBox).List(X), (InStr(DirectCast(lstVerbaIncidenciaNegativo, SUControls.ISUListBox).List(X), " - ") + 3), 4))
                End If
            End If
        Next X

        ' Verbas in this list must not reference the edited verba, so any existing term for it is
        ' removed whatever its sign.
        For X = 0 To DirectCast(lstIncidencia, SUControls.ISUListBox).ListCount - 1
            Incidencia = CShort(Trim(Mid(DirectCast(lstIncidencia, SUControls.ISUListBox).List(X), InStr(DirectCast(lstIncidencia, SUControls.ISUListBox).List(X), "#") + 1, 4)))
            If InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") > 0 Then
                ' Cuts from six characters before the token to the token's end, taking the leading
                ' space, sign, space, "VM" and six digits. For "A - VM001200 B" (token at 7) it
                ' keeps Mid(1, 1) "A" and Mid(13) " B", giving "A B".
                arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula = Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, 1, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") - 6) & Mid(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(Incidencia).Apontador).dsFormula, VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00") + 6)

                ReDim Preserve locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1) + 1)
                locArrayIncidencia(VB6ArrayMethods.UBound6(locArrayIncidencia, 1)) = Trim(Mid(DirectCast(lstIncidencia, SUControls.ISUListBox).List(X), (InStr(DirectCast(lstIncidencia, SUControls.ISUListBox).List(X), " - ") + 3), 4))

            End If
        Next X
        ' Recomputes the edited verba's own sequence from its code and the formula number in
        ' mskFormula; Val turns non-numeric formula text into 0, while CInt and CShort on the code
        ' raise on empty or non-numeric text.
        arrayVerbaSequencia(arrayVerbaApontador(CInt(DirectCast(mskcdVerba, SUControls.ISUMask).Text)).Apontador).SqCalculo = Sequencia_Calculo_Work(CShort(DirectCast(mskcdVerba, SUControls.ISUMask).Text), CShort(Val(DirectCast(mskFormula, SUControls.ISUMask).Text)))
        ' -1 is True in VB, marking the edited verba as moved.
        arrayVerbaSequencia(arrayVerbaApontador(CInt(DirectCast(mskcdVerba, SUControls.ISUMask).Text)).Apontador).inMovimentou = CShort(-1)

        ' Kept in locSequencia so it can seed the pending-verba pass below.
        locSequencia = arrayVerbaSequencia(arrayVerbaApontador(CInt(DirectCast(mskcdVerba, SUControls.ISUMask).Text)).Apontador).SqCalculo

        Call SubstituiVerbaMediaFormula()

        ' locVerbaPendente is reset to a single sentinel at index 0 with zero codes and "S"; real
        ' entries start at index 1, which is why the report loop starts there.
        locIndice = 0
        VB6ArrayMethods.Redim6(locVerbaPendente, 0, 0)
        locVerbaPendente(0).cdVerba = 0
        locVerbaPendente(0).CdFormula = 0
        locVerbaPendente(0).InAlterouSequencia.Value = "S"

        ' Seeds the pending-verba search with the edited code and its new sequence; the extra
        ' parentheses pass copies of these values.
        Call Verba_Pendente_Work((CShort(DirectCast(mskcdVerba, SUControls.ISUMask).Text)), (locSequencia), 0)

        ' The function returns whatever Loop_Verba_Pendente_Work reports, and the report below is
        ' written either way.
        Verifica_Loop_Verba = Loop_Verba_Pendente_Work()

        VB6FileMethods.FilePrintLine6(1, " ")
        VB6FileMethods.FilePrintLine6(1, " Origem  Sequencia  Pendente   Sequencia   Fórmula  Movimentou")

        ' Each row shows the origin verba and its sequence, the pending verba and its sequence,
        ' the formula and the flag. Both sequences are looked up through arrayVerbaApontador, and
        ' "@@@@@@@" right-aligns each value in seven characters.
        For locIndice = 1 To VB6ArrayMethods.UBound6(locVerbaPendente, 1)
            VB6FileMethods.FilePrintLine6(1, VB6Methods.Format6(locVerbaPendente(locIndice).cdverbaOrigem, "@@@@@@@", 0, 0) & "    " & VB6Methods.Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(locIndice).cdverbaOrigem).Apontador).SqCalculo, "@@@@@@@", 0, 0) & "   " & VB6Methods.Format6(locVerbaPendente(locIndice).cdVerba, "@@@@@@@", 0, 0) & "    " & VB6Methods.Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(locIndice).cdVerba).Apontador).SqCalculo, "@@@@@@@@", 0, 0) & "   " & VB6Methods.Format6(locVerbaPendente(locIndice).CdFormula, "@@@@@@@", 0, 0) & "      " & locVerbaPendente(locIndice).InAlterouSequencia.Value)
        Next locIndice
        VB6FileMethods.FileClose6(1)
    End Function

    ''' <summary>
    ''' Returns the description with each hyphen replaced by a space, so "BASE-INSS" becomes "BASE
    ''' INSS"; text without hyphens, including an empty string, is returned unchanged.
    ''' </summary>
    Private Function VerificaDescricaoIncidencia(ByVal PdsIncidencia As Object) As String

        Dim indice As Short

        VerificaDescricaoIncidencia = ""

        If InStr(PdsIncidencia, "-") > 0 Then
            VerificaDescricaoIncidencia = ""
            For indice = 1 To VB6Methods.Len6(PdsIncidencia)
                If Mid(PdsIncidencia, indice, 1) = "-" Then
                    VerificaDescricaoIncidencia = VerificaDescricaoIncidencia & " "
                Else
                    VerificaDescricaoIncidencia = VerificaDescricaoIncidencia & Mid(PdsIncidencia, indice, 1)
                End If
            Next
        Else
            VerificaDescricaoIncidencia = PdsIncidencia
        End If

    End Function

    ''' <summary>
    ''' Returns -1 and shows a message when PVerba's formula already draws on a verba of incidence
    ''' PIncidencia; otherwise it returns 0, including when the recordset is not read.
    ''' </summary>
    Private Function VerificaFormulaIncidencia(ByVal PVerba As Short, ByVal PIncidencia As Short, ByVal pDescricao As String) As Short

        Dim SQL, Messagem As String
        Dim rdoSql As DAORecordset
        VerificaFormulaIncidencia = 0

        ' Selects PVerba's nonzero cdFormula only if that formula has a BaseFormula entry of one
        ' of the listed launch types whose cdConteudo is a verba registered under PIncidencia in
        ' IncidenciaCalculo.
        SQL = "SELECT cdFormula FROM Verba"

        SQL = SQL & " WHERE cdVerba = " & CStr(PVerba) & " and cdFormula <> 0"
        SQL = SQL & " and cdFormula in"
        SQL = SQL & " (SELECT cdFormula FROM BaseFormula"
        SQL = SQL & "  WHERE (BaseFormula.tpLancamento = 'VM'"
        SQL = SQL & "  or  BaseFormula.tpLancamento = 'VB'"
        SQL = SQL & "  or  BaseFormula.tpLancamento = 'VI'"
        SQL = SQL & "  or  BaseFormula.tpLancamento = 'VL'"
        SQL = SQL & "  or  BaseFormula.tpLancamento = 'QI'"
        SQL = SQL & "  or  BaseFormula.tpLancamento = 'QM'"
        SQL = SQL & "  or  BaseFormula.tpLancamento = 'CP'"
        SQL = SQL & "  or  BaseFormula.tpLancamento = 'CN')"
        SQL = SQL & " and  BaseFormula.cdConteudo in "
        SQL = SQL & " (SELECT cdVerba from IncidenciaCalculo "
        SQL = SQL & "  WHERE cdIncidencia = " & CStr(PIncidencia) & ")) "


        ' The recordset is read only when supCreateRecordset returns False; on a True return
        ' nothing is read and the result stays 0.
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma, rdoSql) Then
            ' One matching row is enough to return -1; pDescricao names the incidence in the
            ' message.
            If Not rdoSql.EOF Then
                VerificaFormulaIncidencia = -1
                Messagem = "A verba " & CStr(PVerba) & " incide para esta incidência de cálculo " & pDescricao & "."
                supSMsgBox(Messagem, 16)
            End If
            rdoSql.Close()
        End If

    End Function
End Class
