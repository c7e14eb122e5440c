' Folds per-level rubric totals from three separate arrays into the general per-level array
' LocVerbasNivel. The sources are dismissed employees (D), employees on leave (A) and tutelary
' council members (CT), and each group is folded in only when its checkbox is ticked.
' AcumulaTotalNivelGeral does the merge for one level, pairing rows by position. It calls
' ExisteVerbaTotalizada so that council values do not land on a code that is already totalled at
' that level. The D and A groups are merged first, so their codes also count in that check; only
' LocVerbasNivel is written.
#Region "Imports"
Imports System.Windows.Forms

Imports eSocial = GARMETIX.eSocial.eSocialFilaBLL
Imports GP.Dados
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary
#End Region

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

#Region "Variáveis Globais"
#End Region

    ''' <summary>
    ''' Merges one level (the second array index) of each ticked group into LocVerbasNivel. Rows are
    ''' paired by the same first index, not by rubric code, so LocVerbasNivel needs at least as many
    ''' rows as each source array. An amount is added only when the source value is positive; zero
    ''' or negative values are skipped. Whenever a block runs, it overwrites the target row's code,
    ''' description, type and calculation type with the source's values.
    ''' </summary>
    Private Sub AcumulaTotalNivelGeral(ByVal Nivel)
        Dim Rubrica As Short

        ' Rows start at 1, so row 0 of a source is never merged. The three checks in each loop
        ' (vlVerba, first retificação, second retificação) are independent. Every block that runs
        ' adds the source vlComplementoNr, so a row passing two checks contributes it twice.
        If chkSepararDemitidos.Value = 1 Then 'Se deve incluir os valores de demitidos
            For Rubrica = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelD, 1)
                If LocVerbasNivelD(Rubrica, Nivel).vlVerba > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlVerba = LocVerbasNivel(Rubrica, Nivel).vlVerba + LocVerbasNivelD(Rubrica, Nivel).vlVerba
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelD(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelD(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelD(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelD(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelD(Rubrica, Nivel).vlComplementoNr

                End If

                ' Only in this dismissed-employee block is vlComplRetificacao(1) also accumulated;
                ' the afastados and council blocks below leave that field unchanged.
                If LocVerbasNivelD(Rubrica, Nivel).vlRetificacao(1) > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlRetificacao(1) = LocVerbasNivel(Rubrica, Nivel).vlRetificacao(1) + LocVerbasNivelD(Rubrica, Nivel).vlRetificacao(1)
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelD(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelD(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelD(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelD(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelD(Rubrica, Nivel).vlComplementoNr
                    LocVerbasNivel(Rubrica, Nivel).vlComplRetificacao(1) = LocVerbasNivel(Rubrica, Nivel).vlComplRetificacao(1) + LocVerbasNivelD(Rubrica, Nivel).vlComplRetificacao(1)
                End If

                If LocVerbasNivelD(Rubrica, Nivel).vlRetificacao(2) > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlRetificacao(2) = LocVerbasNivel(Rubrica, Nivel).vlRetificacao(2) + LocVerbasNivelD(Rubrica, Nivel).vlRetificacao(2)
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelD(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelD(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelD(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelD(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelD(Rubrica, Nivel).vlComplementoNr
                End If

            Next
        End If

        ' Same merge for employees on leave. It runs after the dismissed group, so both add onto
        ' whatever LocVerbasNivel already holds for this level.
        If chkSepararAfastados.Value = 1 Then 'Se deve incluir os valores de afastados
            For Rubrica = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelA, 1)
                If LocVerbasNivelA(Rubrica, Nivel).vlVerba > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlVerba = LocVerbasNivel(Rubrica, Nivel).vlVerba + LocVerbasNivelA(Rubrica, Nivel).vlVerba
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelA(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelA(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelA(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelA(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelA(Rubrica, Nivel).vlComplementoNr

                End If

                If LocVerbasNivelA(Rubrica, Nivel).vlRetificacao(1) > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlRetificacao(1) = LocVerbasNivel(Rubrica, Nivel).vlRetificacao(1) + LocVerbasNivelA(Rubrica, Nivel).vlRetificacao(1)
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelA(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelA(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelA(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelA(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelA(Rubrica, Nivel).vlComplementoNr
                End If

                If LocVerbasNivelA(Rubrica, Nivel).vlRetificacao(2) > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlRetificacao(2) = LocVerbasNivel(Rubrica, Nivel).vlRetificacao(2) + LocVerbasNivelA(Rubrica, Nivel).vlRetificacao(2)
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelA(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelA(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelA(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelA(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelA(Rubrica, Nivel).vlComplementoNr
                End If
            Next
        End If


        ' Council values are skipped entirely when locTpCalculo is 6, even with the checkbox
        ' ticked.
        If chkConsiderarConselhoTutelar.Value = 1 And Not locTpCalculo = 6 Then 'Se deve incluir os valores dos conselheiros tutelares
            For Rubrica = 1 To VB6ArrayMethods.UBound6(LocVerbasNivelCT, 1)
                ' Skips a council row whose code already appears in any row at this level. For
                ' example, CT row 5 with code 100 is dropped if LocVerbasNivel(3, Nivel) already
                ' holds code 100 from the regular, D or A totals.
                If Not ExisteVerbaTotalizada(LocVerbasNivelCT(Rubrica, Nivel).cdverba, Nivel) And LocVerbasNivelCT(Rubrica, Nivel).vlVerba > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlVerba = LocVerbasNivel(Rubrica, Nivel).vlVerba + LocVerbasNivelCT(Rubrica, Nivel).vlVerba
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelCT(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelCT(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelCT(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelCT(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelCT(Rubrica, Nivel).vlComplementoNr

                End If
                ' The check is evaluated again after the block above. When that block ran with a
                ' positive code, it has just written that code into LocVerbasNivel, so this check
                ' now finds it and the first retificação amount is not added.
                If Not ExisteVerbaTotalizada(LocVerbasNivelCT(Rubrica, Nivel).cdverba, Nivel) And LocVerbasNivelCT(Rubrica, Nivel).vlRetificacao(1) > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlRetificacao(1) = LocVerbasNivel(Rubrica, Nivel).vlRetificacao(1) + LocVerbasNivelCT(Rubrica, Nivel).vlRetificacao(1)
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelCT(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelCT(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelCT(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelCT(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelCT(Rubrica, Nivel).vlComplementoNr
                End If


                ' Same guard for the second retificação. It passes only when the code was absent
                ' beforehand and neither earlier council block wrote a positive code into this
                ' row.
                If Not ExisteVerbaTotalizada(LocVerbasNivelCT(Rubrica, Nivel).cdverba, Nivel) And LocVerbasNivelCT(Rubrica, Nivel).vlRetificacao(2) > 0 Then
                    LocVerbasNivel(Rubrica, Nivel).vlRetificacao(2) = LocVerbasNivel(Rubrica, Nivel).vlRetificacao(2) + LocVerbasNivelCT(Rubrica, Nivel).vlRetificacao(2)
                    LocVerbasNivel(Rubrica, Nivel).cdverba = LocVerbasNivelCT(Rubrica, Nivel).cdverba
                    LocVerbasNivel(Rubrica, Nivel).dsVerba = LocVerbasNivelCT(Rubrica, Nivel).dsVerba
                    LocVerbasNivel(Rubrica, Nivel).tpVerba = LocVerbasNivelCT(Rubrica, Nivel).tpVerba
                    LocVerbasNivel(Rubrica, Nivel).tpCalculo = LocVerbasNivelCT(Rubrica, Nivel).tpCalculo
                    LocVerbasNivel(Rubrica, Nivel).vlComplementoNr = LocVerbasNivel(Rubrica, Nivel).vlComplementoNr + LocVerbasNivelCT(Rubrica, Nivel).vlComplementoNr
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns whether PVerba equals the code of any row, from 1 upward, of LocVerbasNivel at level
    ''' PNivel. Rows with a code of 0 or less are ignored, so a PVerba of 0 never matches. An empty
    ''' row range returns False.
    ''' </summary>
    Private Function ExisteVerbaTotalizada(ByVal PVerba, ByVal PNivel) As Boolean
        Dim tmpExiste As Boolean = False
        For locContador = 1 To VB6ArrayMethods.UBound6(LocVerbasNivel, 1)
            If LocVerbasNivel(locContador, PNivel).cdverba > 0 Then
                ' tmpExiste changes only on filled rows, and the loop exits on the first match, so
                ' a later row cannot reset it to False.
                tmpExiste = PVerba = LocVerbasNivel(locContador, PNivel).cdverba
            End If
            If tmpExiste Then Exit For
        Next
        Return tmpExiste
    End Function


End Class
