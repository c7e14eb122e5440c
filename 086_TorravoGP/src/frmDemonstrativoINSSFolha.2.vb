' Merges the detail figures for one level into that level's running totals, for three parallel
' pairs of two-dimensional arrays: LocVerbasNivelDAt into LocVerbasNivelAt, LocVerbasNivelDAp into
' LocVerbasNivelAp, and LocVerbasNivelDPe into LocVerbasNivelPe. Each array is indexed first by
' row and then by level, and only the level column named by the argument is touched. The detail
' arrays are only read. The total arrays are class state that keeps growing, so two calls for the
' same level with unchanged detail add every amount twice.
Imports GP.Dominio
Imports Torravo.GP.Comum
Imports GP.Comum.ModuloPrincipal
Imports GP.Comum.var_fpDefault
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Nivel has no declared type, so it arrives as Object and serves only as the second index; it
    ''' must be within that dimension's bounds for all six arrays. The result is the updated total
    ''' arrays, not a return value.
    ''' </summary>
    Private Sub AcumulaTotalNivelGeral(Nivel)
        Dim VarPraJ As Int16
        Dim vli As Int16
        ' The three passes run in the order 1, 2, 3 but share no data, because each pass reads and
        ' writes only its own pair of arrays, so their order does not change the totals.
        For vli = 1 To 3
            If vli = 1 Then
                ' Rows start at 1, so a row 0, if one exists, is never merged. The counter is
                ' Int16, so the row bound must fit in that type.
                For VarPraJ = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelDAt, 1)
                    ' Each row has three separate tests: the main amount, then correction slot 1,
                    ' then slot 2. Only positive amounts are merged; zero or negative detail
                    ' leaves the total row unchanged, including its code and description.
                    If LocVerbasNivelDAt(VarPraJ, Nivel).vlVerba > 0 Then
                        ' Worked example: a total vlVerba of 100 plus a detail vlVerba of 50 gives
                        ' 150.
                        LocVerbasNivelAt(VarPraJ, Nivel).vlVerba = LocVerbasNivelAt(VarPraJ, Nivel).vlVerba + LocVerbasNivelDAt(VarPraJ, Nivel).vlVerba
                        LocVerbasNivelAt(VarPraJ, Nivel).cdverba = LocVerbasNivelDAt(VarPraJ, Nivel).cdverba
                        LocVerbasNivelAt(VarPraJ, Nivel).dsVerba = LocVerbasNivelDAt(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelAt(VarPraJ, Nivel).tpVerba = LocVerbasNivelDAt(VarPraJ, Nivel).tpVerba
                        ' vlComplementoNr is added inside each of the three tests. A detail row
                        ' with vlVerba, vlRetificacao(1) and vlRetificacao(2) all positive and
                        ' vlComplementoNr 5 therefore raises the total by 15, while a row with
                        ' none of them positive adds nothing.
                        LocVerbasNivelAt(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelAt(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDAt(VarPraJ, Nivel).vlComplementoNr
                        ' The code, description, type and quantity are overwritten rather than
                        ' summed, so the total row keeps the values of the last detail merged into
                        ' it; a qtVerba of 3 placed over an existing 4 leaves 3.
                        LocVerbasNivelAt(VarPraJ, Nivel).qtVerba = LocVerbasNivelDAt(VarPraJ, Nivel).qtVerba

                    End If
                    ' Correction slot 1 is added only to slot 1 of the total, and vlVerba is left
                    ' alone here. A row that is positive only in this slot still sets the
                    ' identifying fields.
                    If LocVerbasNivelDAt(VarPraJ, Nivel).vlRetificacao(1) > 0 Then
                        LocVerbasNivelAt(VarPraJ, Nivel).vlRetificacao(1) = LocVerbasNivelAt(VarPraJ, Nivel).vlRetificacao(1) + LocVerbasNivelDAt(VarPraJ, Nivel).vlRetificacao(1)
                        LocVerbasNivelAt(VarPraJ, Nivel).cdverba = LocVerbasNivelDAt(VarPraJ, Nivel).cdverba
                        LocVerbasNivelAt(VarPraJ, Nivel).dsVerba = LocVerbasNivelDAt(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelAt(VarPraJ, Nivel).tpVerba = LocVerbasNivelDAt(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelAt(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelAt(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDAt(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelAt(VarPraJ, Nivel).qtVerba = LocVerbasNivelDAt(VarPraJ, Nivel).qtVerba

                    End If
                    ' Slot 2 follows the same rule, summed independently of slot 1 and of vlVerba.
                    If LocVerbasNivelDAt(VarPraJ, Nivel).vlRetificacao(2) > 0 Then
                        LocVerbasNivelAt(VarPraJ, Nivel).vlRetificacao(2) = LocVerbasNivelAt(VarPraJ, Nivel).vlRetificacao(2) + LocVerbasNivelDAt(VarPraJ, Nivel).vlRetificacao(2)
                        LocVerbasNivelAt(VarPraJ, Nivel).cdverba = LocVerbasNivelDAt(VarPraJ, Nivel).cdverba
                        LocVerbasNivelAt(VarPraJ, Nivel).dsVerba = LocVerbasNivelDAt(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelAt(VarPraJ, Nivel).tpVerba = LocVerbasNivelDAt(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelAt(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelAt(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDAt(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelAt(VarPraJ, Nivel).qtVerba = LocVerbasNivelDAt(VarPraJ, Nivel).qtVerba

                    End If

                Next
            ElseIf vli = 2 Then
                ' This pass still takes its row range from LocVerbasNivelDAt, so LocVerbasNivelDAp
                ' and LocVerbasNivelAp need at least that many rows, or indexing fails.
                For VarPraJ = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelDAt, 1)
                    ' The merge rules match the first pass: positive amounts only, complement
                    ' summed per test, and identifying fields and quantity copied over.
                    If LocVerbasNivelDAp(VarPraJ, Nivel).vlVerba > 0 Then
                        LocVerbasNivelAp(VarPraJ, Nivel).vlVerba = LocVerbasNivelAp(VarPraJ, Nivel).vlVerba + LocVerbasNivelDAp(VarPraJ, Nivel).vlVerba
                        LocVerbasNivelAp(VarPraJ, Nivel).cdverba = LocVerbasNivelDAp(VarPraJ, Nivel).cdverba
                        LocVerbasNivelAp(VarPraJ, Nivel).dsVerba = LocVerbasNivelDAp(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelAp(VarPraJ, Nivel).tpVerba = LocVerbasNivelDAp(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelAp(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelAp(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDAp(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelAp(VarPraJ, Nivel).qtVerba = LocVerbasNivelDAp(VarPraJ, Nivel).qtVerba

                    End If
                    If LocVerbasNivelDAp(VarPraJ, Nivel).vlRetificacao(1) > 0 Then
                        LocVerbasNivelAp(VarPraJ, Nivel).vlRetificacao(1) = LocVerbasNivelAp(VarPraJ, Nivel).vlRetificacao(1) + LocVerbasNivelDAp(VarPraJ, Nivel).vlRetificacao(1)
                        LocVerbasNivelAp(VarPraJ, Nivel).cdverba = LocVerbasNivelDAp(VarPraJ, Nivel).cdverba
                        LocVerbasNivelAp(VarPraJ, Nivel).dsVerba = LocVerbasNivelDAp(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelAp(VarPraJ, Nivel).tpVerba = LocVerbasNivelDAp(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelAp(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelAp(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDAp(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelAp(VarPraJ, Nivel).qtVerba = LocVerbasNivelDAp(VarPraJ, Nivel).qtVerba

                    End If
                    If LocVerbasNivelDAp(VarPraJ, Nivel).vlRetificacao(2) > 0 Then
                        LocVerbasNivelAp(VarPraJ, Nivel).vlRetificacao(2) = LocVerbasNivelAp(VarPraJ, Nivel).vlRetificacao(2) + LocVerbasNivelDAp(VarPraJ, Nivel).vlRetificacao(2)
                        LocVerbasNivelAp(VarPraJ, Nivel).cdverba = LocVerbasNivelDAp(VarPraJ, Nivel).cdverba
                        LocVerbasNivelAp(VarPraJ, Nivel).dsVerba = LocVerbasNivelDAp(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelAp(VarPraJ, Nivel).tpVerba = LocVerbasNivelDAp(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelAp(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelAp(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDAp(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelAp(VarPraJ, Nivel).qtVerba = LocVerbasNivelDAp(VarPraJ, Nivel).qtVerba

                    End If

                Next
            ElseIf vli = 3 Then
                ' Again the bound comes from LocVerbasNivelDAt, so LocVerbasNivelDPe and
                ' LocVerbasNivelPe need at least as many rows.
                For VarPraJ = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelDAt, 1)
                    ' This pair uses the same rules; a detail row whose three amounts are all zero
                    ' or negative contributes nothing to LocVerbasNivelPe.
                    If LocVerbasNivelDPe(VarPraJ, Nivel).vlVerba > 0 Then
                        LocVerbasNivelPe(VarPraJ, Nivel).vlVerba = LocVerbasNivelPe(VarPraJ, Nivel).vlVerba + LocVerbasNivelDPe(VarPraJ, Nivel).vlVerba
                        LocVerbasNivelPe(VarPraJ, Nivel).cdverba = LocVerbasNivelDPe(VarPraJ, Nivel).cdverba
                        LocVerbasNivelPe(VarPraJ, Nivel).dsVerba = LocVerbasNivelDPe(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelPe(VarPraJ, Nivel).tpVerba = LocVerbasNivelDPe(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelPe(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelPe(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDPe(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelPe(VarPraJ, Nivel).qtVerba = LocVerbasNivelDPe(VarPraJ, Nivel).qtVerba

                    End If
                    If LocVerbasNivelDPe(VarPraJ, Nivel).vlRetificacao(1) > 0 Then
                        LocVerbasNivelPe(VarPraJ, Nivel).vlRetificacao(1) = LocVerbasNivelPe(VarPraJ, Nivel).vlRetificacao(1) + LocVerbasNivelDPe(VarPraJ, Nivel).vlRetificacao(1)
                        LocVerbasNivelPe(VarPraJ, Nivel).cdverba = LocVerbasNivelDPe(VarPraJ, Nivel).cdverba
                        LocVerbasNivelPe(VarPraJ, Nivel).dsVerba = LocVerbasNivelDPe(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelPe(VarPraJ, Nivel).tpVerba = LocVerbasNivelDPe(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelPe(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelPe(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDPe(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelPe(VarPraJ, Nivel).qtVerba = LocVerbasNivelDPe(VarPraJ, Nivel).qtVerba

                    End If
                    If LocVerbasNivelDPe(VarPraJ, Nivel).vlRetificacao(2) > 0 Then
                        LocVerbasNivelPe(VarPraJ, Nivel).vlRetificacao(2) = LocVerbasNivelPe(VarPraJ, Nivel).vlRetificacao(2) + LocVerbasNivelDPe(VarPraJ, Nivel).vlRetificacao(2)
                        LocVerbasNivelPe(VarPraJ, Nivel).cdverba = LocVerbasNivelDPe(VarPraJ, Nivel).cdverba
                        LocVerbasNivelPe(VarPraJ, Nivel).dsVerba = LocVerbasNivelDPe(VarPraJ, Nivel).dsVerba
                        LocVerbasNivelPe(VarPraJ, Nivel).tpVerba = LocVerbasNivelDPe(VarPraJ, Nivel).tpVerba
                        LocVerbasNivelPe(VarPraJ, Nivel).vlComplementoNr = LocVerbasNivelPe(VarPraJ, Nivel).vlComplementoNr + LocVerbasNivelDPe(VarPraJ, Nivel).vlComplementoNr
                        LocVerbasNivelPe(VarPraJ, Nivel).qtVerba = LocVerbasNivelDPe(VarPraJ, Nivel).qtVerba

                    End If

                Next
            End If
        Next
    End Sub

End Class
