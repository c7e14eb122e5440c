' Rebuilds the shared locMovimentoContabilidade array from the MovimentoContabilidade rows of the
' given classification types. Rows that share an accounting key are merged, and rows flagged as
' deducting rectifications are taken off entries already gathered. Each row's value becomes an
' absolute amount and is matched first on the full key, then, for a deduction not fully absorbed,
' on a looser key without verba and conta. A matching entry is added to, reduced, or removed when
' it reaches zero or below, and any negative excess moves on to the next match. A positive amount
' left unmatched becomes a new entry; index 0 is never filled, so entries run from 1 to UBound.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.DAOVB6Helper
Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Calculo
Imports GP.Global


Partial Public Class clrIntegracaoContabil
    Inherits SUControlador

    ''' <summary>
    ''' The result is left in locMovimentoContabilidade, which is cleared first. Each row only
    ''' merges into entries left by earlier rows, so the array is complete only after the whole
    ''' recordset has been read.
    ''' </summary>
    Public Sub TratamentoLancamentosRetificacao(ByVal PTipo As String)
        Dim Conta, ContaReg As String
        Dim Total As Double
        Dim Total2 As Double
        Dim lAux As Short
        Dim ValorAux As Boolean
        Dim rs As DAORecordset

        Conta = ""
        ContaReg = ""
        'Monta a estrutura
        ReDim locMovimentoContabilidade(0)
        '***************************************
        '''''MONTANDO A SQL
        '***************************************
        glbSQL = "Select * from MovimentoContabilidade"
        ' PTipo is pasted as-is inside IN (...), so the caller must pass an already formed SQL
        ' list of classification codes, for example 1,3, or quoted values if the column is text.
        glbSQL = glbSQL & " where cdTipoClassificacao in (" & PTipo & ")"
        ' This order keeps rows with the same lotação, classification and key next to each other.
        ' Because a row can only match entries created by earlier rows, the order also decides
        ' which entries already exist when a deducting row is reached.
        glbSQL = glbSQL & " order by cdLotacao, cdTipoClassificacao, inRetificacao, cdVerba, dsConta, nrSequenciaIndicadorContabil, tpNatureza"

        ' On failure the sub returns with locMovimentoContabilidade already reset to its empty
        ' state, holding only the unused slot 0.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then Exit Sub

        ' Each row is folded into the array. Its key Conta puts '@' between the
        ' lotação/retention/classification prefix and the verba/conta part, and ends with the
        ' sequence formatted as five digits, so the second pass can rebuild a looser key from the
        ' prefix and the last five characters.
        Do While Not rs.EOF
            '***************************************
            '''******AQUI SE BUSCA A CHAVE PARA UNIDADE
            '***************************************
            Conta = rs![cdLotacao].Value & rs![cdVerbaRetencao].Value & rs![CdTipoClassificacao].Value & "@" & rs![cdVerba].Value & rs![dsConta].Value & VB6Methods.Format6(rs![nrSequenciaIndicadorContabil].Value, "00000", 0, 0)
            '***************************************
            ' BUSCANDO OS VALORES PARA GRAVAR
            ' NA TABELA
            '***************************************
            Total = 0
            Total2 = 0

            ' ValorAux marks a row whose amount is subtracted from a matching entry instead of
            ' added. Comparison binds tighter than And, so this is the deduction flag combined
            ' with inRetificacao equal to D.
            If rs![inDeduzirRetificacao].Value And rs![inRetificacao].Value = "D" Then
                ValorAux = True
            Else
                ValorAux = False
            End If
            ' The nature only decides which of the two per-row accumulators receives the value.
            ' Both are reset for every row, so one of them is always zero here.
            If rs![tpNatureza].Value = "D" Then
                Total = Total + rs![vlLotacao].Value
            Else
                Total2 = Total2 + rs![vlLotacao].Value
            End If

            ' With one side zero, this always yields the absolute value of vlLotacao. A D row of
            ' -50 gives Total -50 and Total2 0, so 0 - (-50) = 50. A credit of 80 gives 80 - 0 =
            ' 80. The debit/credit sign is not kept in Total.
            If Total > Total2 Then
                Total = Total - Total2
            Else
                Total = Total2 - Total
            End If
            '********INICIO DO NOVO TRATAMENTO*********
            For x = 1 To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)
                ' The For bound is read once when the loop starts, but the array can shrink inside
                ' it. This check ends the loop as soon as x passes the current upper bound.
                If x > VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) Then Exit For

                ContaReg = locMovimentoContabilidade(x).cdLotacao & locMovimentoContabilidade(x).cdVerbaRetencao & locMovimentoContabilidade(x).CdTipoClassificacao & "@" & locMovimentoContabilidade(x).cdVerba & locMovimentoContabilidade(x).dsConta & VB6Methods.Format6(locMovimentoContabilidade(x).nrSequenciaIndicadorContabil, "00000", 0, 0)

                ' lAux is the full length of Conta, so the Mid comparison below is an exact match
                ' of the two full keys.
                lAux = VB6Methods.Len6(Conta)
                If Mid(Conta, 1, lAux) = ContaReg Then
                    ' For a fresh row Total is already non-negative. It is negative only when an
                    ' earlier matching entry could not absorb a whole deduction; flipping it gives
                    ' the amount still to deduct.
                    If Total < 0 Then Total = Total * -1
                    ' Deducting rows subtract from the stored entry and other rows add to it. For
                    ' example, a stored 100 with a deduction of 30 leaves 70.
                    If ValorAux Then
                        Total = locMovimentoContabilidade(x).vlLotacao - Total
                    Else
                        Total = locMovimentoContabilidade(x).vlLotacao + Total
                    End If
                    ' An exact cancellation removes the entry: every later entry is shifted down
                    ' one slot and the array shrinks by one. Total stays 0, so no new entry is
                    ' appended for this row. When x is the last entry, the shift loop runs no
                    ' iterations and only the shrink happens.
                    If Total = 0 Then
                        For Y = x To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1
                            If VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) = 1 Then
                                ReDim locMovimentoContabilidade(0)
                            Else
                                ' Every field of the record is copied by hand. A field added to
                                ' the structure must also be added to each shift block here and to
                                ' the append at the end, or it will be lost when entries move.
                                locMovimentoContabilidade(Y).cdLotacao = locMovimentoContabilidade(Y + 1).cdLotacao
                                locMovimentoContabilidade(Y).nmLotacao = locMovimentoContabilidade(Y + 1).nmLotacao
                                locMovimentoContabilidade(Y).cdVerba = locMovimentoContabilidade(Y + 1).cdVerba
                                locMovimentoContabilidade(Y).cdVerbaRetencao = locMovimentoContabilidade(Y + 1).cdVerbaRetencao
                                locMovimentoContabilidade(Y).DsVerba = locMovimentoContabilidade(Y + 1).DsVerba
                                locMovimentoContabilidade(Y).cdFilial = locMovimentoContabilidade(Y + 1).cdFilial
                                locMovimentoContabilidade(Y).CdTipoClassificacao = locMovimentoContabilidade(Y + 1).CdTipoClassificacao
                                locMovimentoContabilidade(Y).dsTipoClassificacao = locMovimentoContabilidade(Y + 1).dsTipoClassificacao
                                locMovimentoContabilidade(Y).dtLancamento = locMovimentoContabilidade(Y + 1).dtLancamento
                                locMovimentoContabilidade(Y).idLancamento = locMovimentoContabilidade(Y + 1).idLancamento
                                locMovimentoContabilidade(Y).tpNatureza = locMovimentoContabilidade(Y + 1).tpNatureza
                                locMovimentoContabilidade(Y).vlLotacao = locMovimentoContabilidade(Y + 1).vlLotacao
                                locMovimentoContabilidade(Y).dsVariavel = locMovimentoContabilidade(Y + 1).dsVariavel
                                locMovimentoContabilidade(Y).dsConta = locMovimentoContabilidade(Y + 1).dsConta
                                locMovimentoContabilidade(Y).dsContaContabil = locMovimentoContabilidade(Y + 1).dsContaContabil
                                locMovimentoContabilidade(Y).tpRegistro = locMovimentoContabilidade(Y + 1).tpRegistro
                                locMovimentoContabilidade(Y).cdLocalContabil = locMovimentoContabilidade(Y + 1).cdLocalContabil
                                locMovimentoContabilidade(Y).nrSequenciaIndicadorContabil = locMovimentoContabilidade(Y + 1).nrSequenciaIndicadorContabil
                            End If
                        Next
                        ' Shrinking by one drops the last slot, which after the shift holds a
                        ' duplicate of the entry before it.
                        ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1)
                        Exit For
                    Else
                        ' The deduction is larger than the entry, so the entry is dropped and the
                        ' negative remainder in Total carries on to the next match. With entries
                        ' of 30 and 50 under one key and a deduction of 70: 30 - 70 = -40, the 30
                        ' entry is removed, then 50 - 40 = 10 is stored in the other.
                        If Total < 0 Then
                            ' With a single entry the array is simply emptied. The loop then ends
                            ' because x passes the new bound, and Total stays negative.
                            If VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) = 1 Then
                                ReDim locMovimentoContabilidade(0)
                            Else
                                For Y = x To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1
                                    locMovimentoContabilidade(Y).cdLotacao = locMovimentoContabilidade(Y + 1).cdLotacao
                                    locMovimentoContabilidade(Y).nmLotacao = locMovimentoContabilidade(Y + 1).nmLotacao
                                    locMovimentoContabilidade(Y).cdVerba = locMovimentoContabilidade(Y + 1).cdVerba
                                    locMovimentoContabilidade(Y).cdVerbaRetencao = locMovimentoContabilidade(Y + 1).cdVerbaRetencao
                                    locMovimentoContabilidade(Y).DsVerba = locMovimentoContabilidade(Y + 1).DsVerba
                                    locMovimentoContabilidade(Y).cdFilial = locMovimentoContabilidade(Y + 1).cdFilial
                                    locMovimentoContabilidade(Y).CdTipoClassificacao = locMovimentoContabilidade(Y + 1).CdTipoClassificacao
                                    locMovimentoContabilidade(Y).dsTipoClassificacao = locMovimentoContabilidade(Y + 1).dsTipoClassificacao
                                    locMovimentoContabilidade(Y).dtLancamento = locMovimentoContabilidade(Y + 1).dtLancamento
                                    locMovimentoContabilidade(Y).idLancamento = locMovimentoContabilidade(Y + 1).idLancamento
                                    locMovimentoContabilidade(Y).tpNatureza = locMovimentoContabilidade(Y + 1).tpNatureza
                                    locMovimentoContabilidade(Y).vlLotacao = locMovimentoContabilidade(Y + 1).vlLotacao
                                    locMovimentoContabilidade(Y).dsVariavel = locMovimentoContabilidade(Y + 1).dsVariavel
                                    locMovimentoContabilidade(Y).dsConta = locMovimentoContabilidade(Y + 1).dsConta
                                    locMovimentoContabilidade(Y).dsContaContabil = locMovimentoContabilidade(Y + 1).dsContaContabil
                                    locMovimentoContabilidade(Y).tpRegistro = locMovimentoContabilidade(Y + 1).tpRegistro
                                    locMovimentoContabilidade(Y).cdLocalContabil = locMovimentoContabilidade(Y + 1).cdLocalContabil
                                    locMovimentoContabilidade(Y).nrSequenciaIndicadorContabil = locMovimentoContabilidade(Y + 1).nrSequenciaIndicadorContabil
                                Next
                                ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1)
                                ' After the shift, the next entry sits at index x, so x steps back
                                ' to examine it on the next iteration.
                                x -= 1
                            End If
                        Else
                            ' A positive result replaces the entry's value, and Total is zeroed so
                            ' the row is not appended as well.
                            locMovimentoContabilidade(x).vlLotacao = Total
                            Total = 0
                            Exit For
                        End If
                    End If
                End If
            Next x

            ' This second pass runs only for a deducting row still not absorbed: either no
            ' full-key match existed (Total positive) or the matches ran out (Total negative). Not
            ' applies to the comparison, so this reads as Total not zero and ValorAux.
            If Not Total = 0 And ValorAux Then

                For x = 1 To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)
                    If x > VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) Then Exit For

                    ' The looser key leaves out cdVerba, dsConta and the '@'. The rest of the
                    ' deduction can then come from entries of other verbas and contas that share
                    ' lotação, retention verba, classification and sequence.
                    ContaReg = locMovimentoContabilidade(x).cdLotacao & locMovimentoContabilidade(x).cdVerbaRetencao & locMovimentoContabilidade(x).CdTipoClassificacao & VB6Methods.Format6(locMovimentoContabilidade(x).nrSequenciaIndicadorContabil, "00000", 0, 0)

                    ' lAux is the length of the prefix before '@'. Joined with the last five
                    ' characters of Conta, the formatted sequence, it rebuilds the row's key in
                    ' the same layout as ContaReg.
                    lAux = InStr(Conta, "@") - 1
                    If Mid(Conta, 1, lAux) & Right(Conta, 5) = ContaReg Then
                        If Total < 0 Then Total = Total * -1
                        ' ValorAux is always true in this pass, so the matched entry is always
                        ' reduced.
                        If ValorAux Then
                            Total = locMovimentoContabilidade(x).vlLotacao - Total
                        Else
                            Total = locMovimentoContabilidade(x).vlLotacao + Total
                        End If
                        ' Removal, carry-over and step-back follow the same rules as in the first
                        ' pass, now applied to loose-key matches.
                        If Total = 0 Then
                            For Y = x To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1
                                If VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) = 1 Then
                                    ReDim locMovimentoContabilidade(0)
                                Else
                                    locMovimentoContabilidade(Y).cdLotacao = locMovimentoContabilidade(Y + 1).cdLotacao
                                    locMovimentoContabilidade(Y).nmLotacao = locMovimentoContabilidade(Y + 1).nmLotacao
                                    locMovimentoContabilidade(Y).cdVerba = locMovimentoContabilidade(Y + 1).cdVerba
                                    locMovimentoContabilidade(Y).cdVerbaRetencao = locMovimentoContabilidade(Y + 1).cdVerbaRetencao
                                    locMovimentoContabilidade(Y).DsVerba = locMovimentoContabilidade(Y + 1).DsVerba
                                    locMovimentoContabilidade(Y).cdFilial = locMovimentoContabilidade(Y + 1).cdFilial
                                    locMovimentoContabilidade(Y).CdTipoClassificacao = locMovimentoContabilidade(Y + 1).CdTipoClassificacao
                                    locMovimentoContabilidade(Y).dsTipoClassificacao = locMovimentoContabilidade(Y + 1).dsTipoClassificacao
                                    locMovimentoContabilidade(Y).dtLancamento = locMovimentoContabilidade(Y + 1).dtLancamento
                                    locMovimentoContabilidade(Y).idLancamento = locMovimentoContabilidade(Y + 1).idLancamento
                                    locMovimentoContabilidade(Y).tpNatureza = locMovimentoContabilidade(Y + 1).tpNatureza
                                    locMovimentoContabilidade(Y).vlLotacao = locMovimentoContabilidade(Y + 1).vlLotacao
                                    locMovimentoContabilidade(Y).dsVariavel = locMovimentoContabilidade(Y + 1).dsVariavel
                                    locMovimentoContabilidade(Y).dsConta = locMovimentoContabilidade(Y + 1).dsConta
                                    locMovimentoContabilidade(Y).dsContaContabil = locMovimentoContabilidade(Y + 1).dsContaContabil
                                    locMovimentoContabilidade(Y).tpRegistro = locMovimentoContabilidade(Y + 1).tpRegistro
                                    locMovimentoContabilidade(Y).cdLocalContabil = locMovimentoContabilidade(Y + 1).cdLocalContabil
                                    locMovimentoContabilidade(Y).nrSequenciaIndicadorContabil = locMovimentoContabilidade(Y + 1).nrSequenciaIndicadorContabil
                                End If
                            Next
                            ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1)
                            Exit For
                        Else
                            If Total < 0 Then
                                If VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) = 1 Then
                                    ReDim locMovimentoContabilidade(0)
                                Else
                                    For Y = x To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1
                                        locMovimentoContabilidade(Y).cdLotacao = locMovimentoContabilidade(Y + 1).cdLotacao
                                        locMovimentoContabilidade(Y).nmLotacao = locMovimentoContabilidade(Y + 1).nmLotacao
                                        locMovimentoContabilidade(Y).cdVerba = locMovimentoContabilidade(Y + 1).cdVerba
                                        locMovimentoContabilidade(Y).cdVerbaRetencao = locMovimentoContabilidade(Y + 1).cdVerbaRetencao
                                        locMovimentoContabilidade(Y).DsVerba = locMovimentoContabilidade(Y + 1).DsVerba
                                        locMovimentoContabilidade(Y).cdFilial = locMovimentoContabilidade(Y + 1).cdFilial
                                        locMovimentoContabilidade(Y).CdTipoClassificacao = locMovimentoContabilidade(Y + 1).CdTipoClassificacao
                                        locMovimentoContabilidade(Y).dsTipoClassificacao = locMovimentoContabilidade(Y + 1).dsTipoClassificacao
                                        locMovimentoContabilidade(Y).dtLancamento = locMovimentoContabilidade(Y + 1).dtLancamento
                                        locMovimentoContabilidade(Y).idLancamento = locMovimentoContabilidade(Y + 1).idLancamento
                                        locMovimentoContabilidade(Y).tpNatureza = locMovimentoContabilidade(Y + 1).tpNatureza
                                        locMovimentoContabilidade(Y).vlLotacao = locMovimentoContabilidade(Y + 1).vlLotacao
                                        locMovimentoContabilidade(Y).dsVariavel = locMovimentoContabilidade(Y + 1).dsVariavel
                                        locMovimentoContabilidade(Y).dsConta = locMovimentoContabilidade(Y + 1).dsConta
                                        locMovimentoContabilidade(Y).dsContaContabil = locMovimentoContabilidade(Y + 1).dsContaContabil
                                        locMovimentoContabilidade(Y).tpRegistro = locMovimentoContabilidade(Y + 1).tpRegistro
                                        locMovimentoContabilidade(Y).cdLocalContabil = locMovimentoContabilidade(Y + 1).cdLocalContabil
                                        locMovimentoContabilidade(Y).nrSequenciaIndicadorContabil = locMovimentoContabilidade(Y + 1).nrSequenciaIndicadorContabil
                                    Next
                                    ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1)
                                    ' Steps back so the entry moved into slot x is checked next.
                                    x -= 1
                                End If
                            Else
                                ' A positive remainder stays in the entry, and zeroing Total keeps
                                ' the row from being appended.
                                locMovimentoContabilidade(x).vlLotacao = Total
                                Total = 0
                                Exit For
                            End If
                        End If
                    End If
                Next x
            End If
            '********FIM DO NOVO TRATAMENTO*********
            If Total > 0 Then
                ' Total can only be positive here when no entry matched at all: an ordinary row
                ' with no full-key match, or a deduction with no match in either pass. Such a row
                ' becomes a new last entry. A negative leftover from a deduction is not appended.
                ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) + 1)
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdLotacao = rs![cdLotacao].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).nmLotacao = rs![nmLotacao].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdVerba = rs![cdVerba].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdVerbaRetencao = rs![cdVerbaRetencao].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).DsVerba = rs![DsVerba].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdFilial = rs![cdFilial].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).CdTipoClassificacao = rs![CdTipoClassificacao].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).dsTipoClassificacao = rs![dsTipoClassificacao].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).dtLancamento = rs![dtLancamento].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).idLancamento = rs![idLancamento].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).tpNatureza = rs![tpNatureza].Value
                ' The stored amount is the absolute value, while tpNatureza is copied from the
                ' row, so the nature travels beside the amount rather than in its sign.
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).vlLotacao = Total
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).dsVariavel = rs![dsVariavel].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).dsConta = rs![dsConta].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).dsContaContabil = rs![dsContaContabil].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).tpRegistro = rs![tpRegistro].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdLocalContabil = rs![cdLocalContabil].Value
                locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).nrSequenciaIndicadorContabil = rs![nrSequenciaIndicadorContabil].Value
            End If

            rs.MoveNext()
            ' The Do While condition also tests EOF, so this exit only ends the loop one check
            ' sooner.
            If rs.EOF Then Exit Do

        Loop
        ' Reached once every row has been folded in; locMovimentoContabilidade now holds the
        ' merged entries from index 1 upward.
        rs.Close()

    End Sub

End Class
