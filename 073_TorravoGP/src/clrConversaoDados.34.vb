' Validates one fixed-width text line against field definitions read from a DAO recordset. It
' returns an error message for the first field that fails, or an empty string when every field
' passes. The PTabela argument picks which of two recordsets supplies the layout. Each row of that
' recordset gives a start position, length, type letter, code and description, used to slice the
' line and to report on it. Both recordsets are shared class state, and the function rewinds the
' chosen one itself before scanning, so repeated calls do not depend on where an earlier call left
' the cursor.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary
Imports SULibrary

Partial Public Class clrConversaoDados
	Inherits SUControlador

    ''' <summary>
    ''' Only a PTabela equal to 1 selects snpTabelaValida; any other value selects snpTabelaValida1.
    ''' pLinha is passed by reference, so any change made to the line here is visible to the caller.
    ''' </summary>
    Private Function funVerificaCriticas(ByRef pLinha As Object, ByVal PTabela As Object) As String
        Dim auxErro As String
        Dim cldvrTipoCampo As Object
        Dim cldfCampo As DAOField
        ' Stays empty unless a field fails, so an empty return means the whole line passed.
        auxErro = ""
        If PTabela = 1 Then
            ' MoveLast makes DAO populate the recordset fully before MoveFirst rewinds it. An
            ' empty recordset skips both moves, and the loop below ends at once on EOF.
            If snpTabelaValida.RecordCount > 0 Then
                snpTabelaValida.MoveLast(0)
                snpTabelaValida.MoveFirst()
            End If
            Do Until snpTabelaValida.EOF()
                ' Blank slices are not validated at all, whatever their type. Mid is 1-based, so a
                ' field with nrPosicaoInicio 5 and nrTamanho 3 reads characters 5 to 7. A slice
                ' past the end of the line comes back shorter or empty, and an empty one is
                ' treated as blank.
                If Trim(VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value)) <> "" Then
                    cldfCampo = snpTabelaValida.Item("tpCampo")
                    ' The type letter is upper-cased so lowercase codes match too; types other
                    ' than N and D pass without any check.
                    cldvrTipoCampo = UCase(cldfCampo.Value)
                    Select Case cldvrTipoCampo
                        Case "N"
                            If VB6.IsNumeric6(VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value)) = False Then
                                If Trim(VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value)) = "" Then
                                    If snpTabelaValida.Item("nrPosicaoInicio").Value + snpTabelaValida.Item("nrTamanho").Value > VB6.Len6(pLinha) Then
                                        pLinha = pLinha & VB.Space((snpTabelaValida.Item("nrPosicaoInicio").Value + snpTabelaValida.Item("nrTamanho").Value) - VB6.Len6(pLinha))
                                    End If
                                    Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value) = VB6.String6(snpTabelaValida.Item("nrTamanho").Value, "0")
                                Else
                                    ' The message carries the field code, description, offending
                                    ' text, start and length so the caller can locate the failure.
                                    ' The jump ends the scan, so later fields on the line are not
                                    ' checked.
                                    auxErro = " Cód. Campo = " & snpTabelaValida.Item("cdCampo").Value & " " & snpTabelaValida.Item("dsCampo").Value & " Campo não Numérico " & VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value) & " posição = " & snpTabelaValida.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida.Item("nrTamanho").Value
                                    GoTo fimVerificacao
                                End If
                            End If
                        Case "D"
                            ' A date field must first be numeric, so a slice holding separators
                            ' such as slashes fails here before any date test.
                            If VB6.IsNumeric6(VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value)) = False Then
                                auxErro = " Cód. Campo = " & snpTabelaValida.Item("cdCampo").Value & " " & snpTabelaValida.Item("dsCampo").Value & " Campo não Numerico " & VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value) & " posição = " & snpTabelaValida.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida.Item("nrTamanho").Value
                                GoTo fimVerificacao
                            End If
                            ' In this table an all-zero slice counts as an empty date and is
                            ' accepted without a date test.
                            If Not (VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value) = VB6.String6(snpTabelaValida.Item("nrTamanho").Value, "0") Or VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value) = VB6.String6(snpTabelaValida.Item("nrTamanho").Value, " ")) Then
                                ' Eight digits are treated as a full date. The numeric text is
                                ' laid out with the mask 00/00/0000, so 25122023 becomes
                                ' 25/12/2023, and the result must then pass IsDate6.
                                If snpTabelaValida.Item("nrTamanho").Value = 8 Then
                                    'UPGRADE_WARNING: Couldn't resolve default property of object snpTabelaValida().Value.
                                    If VB6.IsDate6(VB6.Format6(VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value), "00/00/0000", 0, 0)) = True Then
                                        GoTo proximoRegistro
                                    Else
                                        auxErro = " Cód. Campo = " & snpTabelaValida.Item("cdCampo").Value & " " & snpTabelaValida.Item("dsCampo").Value & " Data Inválida " & VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value) & " posição = " & snpTabelaValida.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida.Item("nrTamanho").Value
                                        GoTo fimVerificacao
                                    End If
                                Else
                                    'UPGRADE_WARNING: Couldn't resolve default property of object snpTabelaValida().Value.
                                    If VB6.IsDate6(VB6.Format6("01" + VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value), "00/00/0000", 0, 0)) = False Then
                                        ' Reached when a slice whose length is not 8 fails IsDate6
                                        ' after 01 is prefixed and the mask applied. For example,
                                        ' 122023 becomes 01122023 and is tested as 01/12/2023.
                                        auxErro = " Cód. Campo = " & snpTabelaValida.Item("cdCampo").Value & " " & snpTabelaValida.Item("dsCampo").Value & " Data Inválida " & VB.Mid(pLinha, snpTabelaValida.Item("nrPosicaoInicio").Value, snpTabelaValida.Item("nrTamanho").Value) & " posição = " & snpTabelaValida.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida.Item("nrTamanho").Value
                                        GoTo fimVerificacao
                                    End If
                                End If
                            End If
                    End Select
                End If
' Valid date fields jump here, which has the same effect as falling out of the Select: the cursor
' advances to the next field definition.
proximoRegistro:
                snpTabelaValida.MoveNext()
            Loop
        Else
            ' Same rewind as for the first table, applied to the second layout. Each branch uses
            ' its own labels, so its jumps stay inside its own loop.
            If snpTabelaValida1.RecordCount > 0 Then
                snpTabelaValida1.MoveLast(0)
                snpTabelaValida1.MoveFirst()
            End If
            Do Until snpTabelaValida1.EOF()
                If Trim(VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value)) <> "" Then
                    cldfCampo = snpTabelaValida1.Item("tpCampo")
                    cldvrTipoCampo = UCase(cldfCampo.Value)
                    Select Case cldvrTipoCampo
                        Case "N"
                            If VB6.IsNumeric6(VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value)) = False Then
                                If Trim(VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value)) = "" Then
                                    If snpTabelaValida1.Item("nrPosicaoInicio").Value + snpTabelaValida1.Item("nrTamanho").Value > VB6.Len6(pLinha) Then
                                        pLinha = pLinha & VB.Space((snpTabelaValida1.Item("nrPosicaoInicio").Value + snpTabelaValida1.Item("nrTamanho").Value) - VB6.Len6(pLinha))
                                    End If
                                    Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value) = VB6.String6(snpTabelaValida1.Item("nrTamanho").Value, "0")
                                Else
                                    auxErro = " Cód. Campo = " & snpTabelaValida1.Item("cdCampo").Value & " " & snpTabelaValida1.Item("dsCampo").Value & " Campo não Numérico " & VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value) & " posição = " & snpTabelaValida1.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida1.Item("nrTamanho").Value
                                    GoTo fimVerificacao
                                End If
                            End If
                        Case "D"
                            If VB6.IsNumeric6(VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value)) = False Then
                                ' Same numeric precondition for dates as in the first table.
                                auxErro = " Cód. Campo = " & snpTabelaValida1.Item("cdCampo").Value & " " & snpTabelaValida1.Item("dsCampo").Value & " Campo não Numérico " & VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value) & " posição = " & snpTabelaValida1.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida1.Item("nrTamanho").Value
                                GoTo fimVerificacao
                            End If
                            'UPGRADE_WARNING: Couldn't resolve default property of object Val().
                            If Val(VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value)) > 0 Then
                                ' Reached only when Val of the slice is above zero. The first
                                ' table instead compares the slice against an all-zero string,
                                ' while this branch uses the numeric value, so a slice such as
                                ' 00000000 also skips the date test here.
                                If snpTabelaValida1.Item("nrTamanho").Value = 8 Then
                                    'UPGRADE_WARNING: Couldn't resolve default property of object snpTabelaValida1().Value.
                                    If VB6.IsDate6(VB6.Format6(VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value), "00/00/0000", 0, 0)) = True Then
                                        GoTo proximoRegistro1
                                    Else
                                        auxErro = " Cód. Campo = " & snpTabelaValida1.Item("cdCampo").Value & " " & snpTabelaValida1.Item("dsCampo").Value & " Data Inválida " & VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value) & " posição = " & snpTabelaValida1.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida1.Item("nrTamanho").Value
                                        GoTo fimVerificacao
                                    End If
                                Else
                                    'UPGRADE_WARNING: Couldn't resolve default property of object snpTabelaValida1().Value.
                                    If VB6.IsDate6(VB6.Format6("01" + VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value), "00/00/0000", 0, 0)) = False Then
                                        ' Uses the same 01-prefix rule as the first table for
                                        ' lengths other than 8, so a six-digit slice is tested as
                                        ' a date whose first part is 01.
                                        auxErro = " Cód. Campo = " & snpTabelaValida1.Item("cdCampo").Value & " " & snpTabelaValida1.Item("dsCampo").Value & " Data Inválida " & VB.Mid(pLinha, snpTabelaValida1.Item("nrPosicaoInicio").Value, snpTabelaValida1.Item("nrTamanho").Value) & " posição = " & snpTabelaValida1.Item("nrPosicaoInicio").Value & " com " & snpTabelaValida1.Item("nrTamanho").Value
                                        GoTo fimVerificacao
                                    End If
                                End If
                            End If
                    End Select
                End If
proximoRegistro1:
                snpTabelaValida1.MoveNext()
            Loop
        End If
' Every failure lands here with auxErro set, and a full pass through the loop arrives with it
' still empty. The recordset cursor is left wherever the scan stopped, and the rewind at the start
' of the next call resets it.
fimVerificacao:
        funVerificaCriticas = auxErro
    End Function
End Class
