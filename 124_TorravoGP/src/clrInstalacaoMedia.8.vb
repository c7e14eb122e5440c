' Checks whether adding a verba to a média type's formula upsets the calculation order.
' Verifica_Loop_Verba reads the type's média verba from the TipoMedia table and appends a VM
' reference to the chosen verba in that verba's in-memory formula. It then recomputes the verba's
' sequence and seeds locVerbaPendente so Verba_Pendente_Work can list earlier-calculated verbas
' whose formulas reference it. The result comes from Loop_Verba_Pendente_Work, and the pending
' list is written to Media.txt. VerbaPendentePosterior scans a formula's tokens against that list,
' and VerificaVerba reports whether a verba already serves as a média verba.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrInstalacaoMedia
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Receives the wait message that Verifica_Loop_Verba shows when running on the desktop.
    ''' </summary>
    Public WithEvents pnlAviso As SUSSPanel

    ''' <summary>
    ''' Hands the owning form to the base controller; nothing else is set up here.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Inserts into locVerbaPendente, right after position PPosicao, every verba whose sequence is
    ''' below PSequencia and whose formula references PVerba, tagging each with origin PVerba and
    ''' flag "N". PPosicao is ByVal and advances after each insert, so matches keep their
    ''' arrayVerbaSequencia order and the caller's value is unchanged.
    ''' </summary>
    Private Sub Verba_Pendente_Work(ByVal PVerba As Object, ByVal PSequencia As Object, ByVal PPosicao As Short)
        Dim y As Short
        Dim z As Short

        Dim qtdVerbaSequencia As Short
        qtdVerbaSequencia = VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
        ' x is not a local, so this loop overwrites whatever value other members hold in it.
        x = 1

        Do While x <= qtdVerbaSequencia
            ' Verbas with CdFormula 0, or with a sequence equal to or above PSequencia, are
            ' skipped.
            If arrayVerbaSequencia(x).SqCalculo < PSequencia And arrayVerbaSequencia(x).CdFormula > 0 Then
                ' A reference is one of twelve two-letter prefixes, the verba code padded to four
                ' digits, then "00"; for PVerba 12 the VM form is "VM001200". References ending in
                ' another suffix do not match.
                If InStr(arrayVerbaSequencia(x).dsFormula, "VM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "ZP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "ZN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "VB" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "VI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "VL" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "QI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "QM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "HI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "HM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "CP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse
                   InStr(arrayVerbaSequencia(x).dsFormula, "CN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 Then

                    ' Grows the array by one, keeping lower bound 0, then shifts the entries after
                    ' PPosicao up one slot. Example: bounds 0..3 with PPosicao 1 become 0..4,
                    ' entries 2 and 3 move to 3 and 4, and the new entry lands at 2.
                    VB6ArrayMethods.RedimPreserve6(Of typVerbaPendente)(locVerbaPendente, 0, VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1)
                    For y = VB6ArrayMethods.UBound6(locVerbaPendente, 1) To PPosicao + 1 Step -1
                        locVerbaPendente(y).cdVerba = locVerbaPendente(y - 1).cdVerba
                        locVerbaPendente(y).SqCalculo = locVerbaPendente(y - 1).SqCalculo
                        locVerbaPendente(y).CdFormula = locVerbaPendente(y - 1).CdFormula
                        locVerbaPendente(y).InAlterouSequencia.Value = locVerbaPendente(y - 1).InAlterouSequencia.Value
                        locVerbaPendente(y).cdverbaOrigem = locVerbaPendente(y - 1).cdverbaOrigem
                    Next

                    z = PPosicao + 1
                    locVerbaPendente(z).cdVerba = arrayVerbaSequencia(x).cdVerba
                    locVerbaPendente(z).SqCalculo = arrayVerbaSequencia(x).SqCalculo
                    locVerbaPendente(z).CdFormula = arrayVerbaSequencia(x).CdFormula
                    locVerbaPendente(z).InAlterouSequencia.Value = "N"
                    locVerbaPendente(z).cdverbaOrigem = PVerba
                    ' Advancing the position places the next match after this one rather than
                    ' ahead of it.
                    PPosicao = PPosicao + 1

                End If
            End If
            x = x + 1
        Loop

    End Sub

    ''' <summary>
    ''' Returns -1 when the formula of PVerba, found through arrayVerbaApontador, references a verba
    ''' still flagged "N" in locVerbaPendente at index PInicio or later. Otherwise it returns 0.
    ''' </summary>
    Private Function VerbaPendentePosterior(ByVal PVerba, ByVal PInicio) As Short
        Dim qyCont As Short
        Dim locFormula As String
        Dim locDescricao As String
        Dim locCodigo As Short

        locFormula = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
        locDescricao = ""
        VerbaPendentePosterior = 0
        ' A formula of "& #" holds no references. Otherwise the first four characters, such as "&
        ' + ", are dropped so the text starts at a token.
        If locFormula = "& #" Then locFormula = "" Else locFormula = Mid(locFormula, 5)

        Do While locFormula <> ""
            locDescricao = Mid(locFormula, 1, 9)
            locCodigo = 0
            ' Only tokens ending in "00" with one of the twelve prefixes yield a code. Characters
            ' 3 to 6 are converted to Short, so a non-numeric code raises a conversion error. An
            ' unknown prefix or code 0 leaves the token ignored.
            If Mid(locDescricao, 7, 2) = "00" Then
                Select Case Mid(locDescricao, 1, 2)
                    Case "VM"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "ZP"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "ZN"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "VB"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "VI"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "VL"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "QI"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "QM"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "HI"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "HM"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "CP"
                        locCodigo = Mid(locDescricao, 3, 4)
                    Case "CN"
                        locCodigo = Mid(locDescricao, 3, 4)
                End Select
                If locCodigo > 0 Then
                    For qyCont = PInicio To VB6ArrayMethods.UBound6(locVerbaPendente, 1)
                        If locVerbaPendente(qyCont).cdVerba = locCodigo And locVerbaPendente(qyCont).InAlterouSequencia.Value = "N" Then
                            VerbaPendentePosterior = -1
                            ' Exit Do leaves both the For and the outer loop at the first hit.
                            Exit Do
                        End If
                    Next
                End If
            End If
            ' Drops the eight-character token. Then a lone "#" ends the scan, a leading "&" skips
            ' five characters, and anything else skips three. Example: "VM001200 + ZP003400 #"
            ' leaves " + ZP003400 #", then "ZP003400 #", then " #", which stops.
            locFormula = Mid(locFormula, 9)
            If Trim(locFormula) = "#" Then
                locFormula = ""
            ElseIf Trim(Mid(locFormula, 1, 2)) = "&" Then
                locFormula = Mid(locFormula, 6)
            Else
                locFormula = Mid(locFormula, 4)
            End If
        Loop

    End Function

    ''' <summary>
    ''' Returns the result of Loop_Verba_Pendente_Work after inserting the chosen verba into the
    ''' média verba's formula. It returns 0 when the média type cannot be read or is not registered.
    ''' The log goes through file number 1, so that number must be free when this runs.
    ''' </summary>
    Private Function Verifica_Loop_Verba(ByVal PVerba) As Short

        ' Output mode replaces any earlier Media.txt in the application folder.
        VB6FileMethods.FileOpen6(1, VB6Methods.App6.Path & "\Media.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        VB6FileMethods.FilePrintLine6(1, "Tipo Média: " & mskcdTipoMedia.Text & " Verba: " & mskcdVerba.Text)

        If supAmbienteDesktop() Then pnlAviso.Caption = "Aguarde... Verificando Sequência de Cálculo."
        Verifica_Loop_Verba = 0

        CarregaVerba()

        Dim locTipoMedia As DAORecordset
        Dim locVerbaMedia As Short

        glbSQL = "SELECT * from TipoMedia where cdTipoMedia = " & Val(mskcdTipoMedia.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locTipoMedia) Then
            Verifica_Loop_Verba = 0
            Exit Function
        End If
        If locTipoMedia.EOF Then
            supSMsgBox("Tipo de média " & mskcdTipoMedia.Text & " não cadastrada", vbExclamation)
            locTipoMedia.Close()
            Verifica_Loop_Verba = 0
            Exit Function
        End If
        locVerbaMedia = locTipoMedia("cdVerbaMedia").Value
        locTipoMedia.Close()

        ' Splices "+ VMnnnn00" before the closing " #", so "& #" with verba 12 becomes "& +
        ' VM001200 #". The formula must contain "#", since a missing one gives Mid a negative
        ' length and raises an error.
        arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).dsFormula =
            Mid(arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).dsFormula, 1, InStr(arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).dsFormula, "#") - 1) & "+ VM" & VB6Methods.Format6(mskcdVerba.Text, "0000", 0, 0) & "00" &
            Mid(arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).dsFormula, InStr(arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).dsFormula, " #"))

        ' Recomputes the sequence for the edited formula and marks the row as moved, before the
        ' pending search below relies on that sequence.
        arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).SqCalculo = Sequencia_Calculo_Work(locVerbaMedia)
        arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).inMovimentou = True
        Call SubstituiVerbaMediaFormula()

        locIndice = 0
        ' Resets the pending list to a single index-0 sentinel flagged "S", which never matches
        ' VerbaPendentePosterior's "N" search. Insertion at position 0 puts real entries from
        ' index 1, where the report loop starts.
        VB6ArrayMethods.Redim6(Of typVerbaPendente)(locVerbaPendente, 0, 0)
        locVerbaPendente(0).cdVerba = 0
        locVerbaPendente(0).CdFormula = 0
        locVerbaPendente(0).InAlterouSequencia.Value = "S"

        ' Seeds the list with verbas calculated before the média verba that reference it;
        ' Loop_Verba_Pendente_Work then works from that list.
        Call Verba_Pendente_Work(locVerbaMedia, arrayVerbaSequencia(arrayVerbaApontador(locVerbaMedia).Apontador).SqCalculo, 0)
        Verifica_Loop_Verba = Loop_Verba_Pendente_Work()

        VB6FileMethods.FilePrintLine6(1, " ")
        VB6FileMethods.FilePrintLine6(1, " Origem  Sequencia  Pendente   Sequencia   Fórmula  Movimentou")
        ' Each row prints the origin and pending verba with their current sequences, both looked
        ' up through arrayVerbaApontador, plus the formula code and the flag.
        For locIndice = 1 To VB6ArrayMethods.UBound6(locVerbaPendente, 1)
            VB6FileMethods.FilePrintLine6(1, VB6Methods.Format6(locVerbaPendente(locIndice).cdverbaOrigem, "@@@@@@@", 0, 0) & "    " & VB6Methods.Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(locIndice).cdverbaOrigem).Apontador).SqCalculo, "@@@@@@@", 0, 0) &
                         "   " & VB6Methods.Format6(locVerbaPendente(locIndice).cdVerba, "@@@@@@@", 0, 0) & "    " & VB6Methods.Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(locIndice).cdVerba).Apontador).SqCalculo, "@@@@@@@@", 0, 0) & "   " &
                         VB6Methods.Format6(locVerbaPendente(locIndice).CdFormula, "@@@@@@@", 0, 0) & "      " & locVerbaPendente(locIndice).InAlterouSequencia.Value)
        Next
        VB6FileMethods.FileClose6(1)

    End Function

    ''' <summary>
    ''' Returns an empty string when no TipoMedia row uses PVerba as its média verba, and a message
    ''' otherwise, so any non-empty result means the verba is taken.
    ''' </summary>
    Private Function VerificaVerba(ByVal PVerba As Short) As Object

        VerificaVerba = ""
        Dim locTipoMedia As DAORecordset

        glbSQL = "SELECT * from TipoMedia where cdVerbaMedia = " & PVerba
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locTipoMedia) Then
            VerificaVerba = "Esta Verba está cadastrada para Tipo Média"
        End If
        If Not locTipoMedia.EOF Then VerificaVerba = "Esta Verba está cadastrada para Tipo Média"
        locTipoMedia.Close()

    End Function

End Class
