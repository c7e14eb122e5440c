' Builds the global list GlbVerbasSemIntegracao of verbas in categories P, D and V that no verba
' of process type 5 uses as a formula base. It can also check each verba against a financial table
' for a competence date. The outer forward-only recordset snpWork walks the candidate verbas.
' glbSnapShot is closed and reopened for each per-verba query, so the order of the Close calls
' matters. PTipoCalculo picks the mode: 0 lists every unreferenced verba, a positive value lists
' only those present in the table for that calculation type, and -1 lists all of them and records
' presence in inNaFicha.
Imports GP.DAO
Imports GP.Dominio
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.TelaLoc
Imports VBLibrary


Partial Public Module modINTCONTABIL

    '================================================================================================
    Sub VerbasSemIntegracao(ByVal PTipoCalculo, Optional ByVal PData = "(Missing Value)" & vbVerticalTab & vbFormFeed, Optional ByVal PTabela = "(Missing Value)" & vbVerticalTab & vbFormFeed)
        '================================================================================================
        Dim vllngCdverbaDestino As Short
        ' Holds True or False as a Short; it decides whether the current verba is appended.
        Dim vlblnBase As Short

        ' Prepares the two optional arguments, whose defaults are a marker string, before
        ' IsMissing6 and IsDate6 test them further down.
        VB6VariantMethods.FixOptionalParameter6(PData, PTabela)
        InstanciaProgressoCria("", 0, False, "Aguarde... ", "Verificando Verbas sem Integração Contábil", "", "", False)
        ' Resets the result to a single element at index 0; appended entries start at index 1, so
        ' slot 0 stays empty.
        ReDim GlbVerbasSemIntegracao(0)

        glbSQL = "Select cdverbaDestino from VinculoEmpregaticioVerba "
        glbSQL = glbSQL & "  where cdVerbaOrigem = 1208"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) = WR_NoError Then
            If Not glbSnapShot.EOF Then
                ' If no row is linked to origin 1208, this stays 0 and the later exclusion becomes
                ' cdVerba <> 0.
                vllngCdverbaDestino = glbSnapShot("cdverbaDestino").Value
            End If
            ' glbSnapShot must be closed here because every later query without a recordset
            ' argument reopens it.
            Call glbSnapShot.Close()

            glbSQL = "Select cdverba, dsVerba, TpCategoria from Verba"
            glbSQL = glbSQL & " where (tpCategoria = 'P'"
            glbSQL = glbSQL & "    or tpCategoria = 'D'"
            glbSQL = glbSQL & "    or tpCategoria = 'V')"
            glbSQL = glbSQL & " and cdVerba <> " & vllngCdverbaDestino
            glbSQL = glbSQL & "   and cdVerba not in"
            glbSQL = glbSQL & " (Select cdVerba from VerbaTipoProcesso "
            glbSQL = glbSQL & "  where cdTipoProcesso = 5)"
            glbSQL = glbSQL & "  order by cdVerba"
            ' This query goes into snpWork so that the per-verba queries inside the loop can reuse
            ' glbSnapShot without losing the cursor.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) = WR_NoError Then
                While Not snpWork.EOF
                    vlblnBase = False
                    ' The first branch finds process-5 verbas whose formula has this verba as
                    ' content in the same category. The UNION branch also accepts formulas above
                    ' 9000 in any category.
                    glbSQL = "Select cdVerba from Verba, BaseFormula"
                    glbSQL = glbSQL & " where cdVerba in"
                    glbSQL = glbSQL & " (Select cdVerba from VerbaTipoProcesso "
                    glbSQL = glbSQL & "  where cdTipoProcesso = 5)"
                    glbSQL = glbSQL & "  and BaseFormula.cdFormula = Verba.cdFormula"
                    glbSQL = glbSQL & "  and cdConteudo = " & snpWork("cdverba").Value
                    glbSQL = glbSQL & "  and TpCategoria = '" & snpWork("TpCategoria").Value & "'"

                    glbSQL = glbSQL & " UNION "

                    glbSQL = glbSQL & "  Select cdVerba from Verba, BaseFormula"
                    glbSQL = glbSQL & " where cdVerba in"
                    glbSQL = glbSQL & " (Select cdVerba from VerbaTipoProcesso "
                    glbSQL = glbSQL & "  where cdTipoProcesso = 5)"
                    glbSQL = glbSQL & "  and BaseFormula.cdFormula = Verba.cdFormula"
                    glbSQL = glbSQL & "  and BaseFormula.cdFormula > 9000 "
                    glbSQL = glbSQL & "  and cdConteudo = " & snpWork("cdverba").Value

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) = WR_NoError Then
                        ' EOF means no process-5 formula refers to this verba, so it is a
                        ' candidate for the list.
                        If glbSnapShot.EOF Then
                            If PTipoCalculo <> 0 Then
                                ' Closes the base-check result before glbSnapShot is reused for
                                ' the table lookup.
                                Call glbSnapShot.Close()
                                glbSQL = "Select cdVerba from "
                                ' Reads FichaFinanceira unless the caller named another table.
                                If Not VB6VariantMethods.IsMissing6(PTabela) Then
                                    glbSQL = glbSQL & PTabela
                                Else
                                    glbSQL = glbSQL & "FichaFinanceira"
                                End If
                                If VB6Methods.IsDate6(PData) Then
                                    ' The date is written as a # delimited mm/dd/yyyy literal.
                                    ' When PData is not a date, glbDtRef is used instead.
                                    glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                                Else
                                    glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                End If
                                ' With -1 or another non-positive value, no tpCalculo filter is
                                ' applied. For example, 2 adds "and tpCalculo = 2".
                                If Val(PTipoCalculo) > 0 Then
                                    glbSQL = glbSQL & "   and tpCalculo = " & PTipoCalculo
                                End If
                                glbSQL = glbSQL & "   and sqHabilitacao > 0"
                                glbSQL = glbSQL & "   and cdVerba =" & snpWork("cdverba").Value
                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) = WR_NoError Then
                                    If Not glbSnapShot.EOF Then
                                        vlblnBase = True
                                    End If
                                Else
                                    GoTo Sair
                                End If
                            Else
                                ' With PTipoCalculo = 0, the table is not consulted, and every
                                ' verba without a base is listed with inNaFicha = 0.
                                vlblnBase = True
                            End If

                            'mesmo usando TpCategoria vericica se inexistir
                            If vlblnBase Or (PTipoCalculo = -1) Then
                                ' Grows the array by one and fills the new last slot through
                                ' UBound6.
                                ReDim Preserve GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1) + 1)
                                GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)).cdverba = snpWork("cdverba").Value
                                GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)).dsVerba = snpWork("dsVerba").Value
                                Select Case snpWork("TpCategoria").Value
                                    Case Is = "P"
                                        GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)).dsCategoria = "Provento"
                                    Case Is = "V"
                                        GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)).dsCategoria = "Vantagem"
                                    Case Is = "D"
                                        GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)).dsCategoria = "Desconto"
                                End Select
                                ' Only in mode -1 does presence in the table show up here.
                                ' Example: mode -1 with no table row gives inNaFicha = 0, but the
                                ' verba is still listed.
                                If vlblnBase And (PTipoCalculo = -1) Then
                                    GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)).inNaFicha = 1
                                Else
                                    GlbVerbasSemIntegracao(VB6ArrayMethods.UBound6(GlbVerbasSemIntegracao, 1)).inNaFicha = 0
                                End If
                            End If
                        End If
                    Else
                        GoTo Sair
                    End If
                    ' Closes whichever query last used glbSnapShot, either the base check or the
                    ' table lookup.
                    Call glbSnapShot.Close()
                    Call snpWork.MoveNext()
                End While
                Call snpWork.Close()
                ' The progress window is removed only when the loop finishes; the GoTo Sair jumps
                ' bypass this call.
                Call InstanciaProgressoDestroi()
            End If
        End If
Sair:
    End Sub

End Module
