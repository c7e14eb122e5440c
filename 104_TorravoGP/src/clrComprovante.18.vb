' Builds the health-plan text line of a payment receipt for one operator: the operator's name with
' its total charged amount and, when third parties are not being shown, a " - "-separated list of
' each beneficiary with their own amount. Every query draws on the class-level list of
' enrolment/contract pairs in locMatriculaSeq, the period rule in locTipoRegime and locAnoBase,
' and the chkTerceiros check box. SQL text is built in the global glbSQL. Recordsets opened
' without an explicit target are read through the global glbSnapShot, so the nested queries must
' finish before the outer loop moves on.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports Torravo.GP.modRotinas
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SUControls.ISUControls
Imports System.Windows.Forms

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

#Region "Declarações"

#End Region

    ''' <summary>
    ''' Returns "" when parcdOperadora is zero or negative. If a query fails, it returns whatever
    ''' text has been built so far.
    ''' </summary>
    Private Function funBuscaValorPlanoSaude_ComprovanteLaser(ByVal parcdOperadora As Short) As String

        Dim locSnapShot As DAORecordset
        Dim locLinhaTmp As Short
        Dim locStr As String
        Dim locTitulo As String

        Dim locDescricao As String
        Dim locTexto As String

        locStr = ""
        locTitulo = ""

        If parcdOperadora > 0 Then

            With Me
                ' The operator description starts the result; the total in R$ is appended to it
                ' later.
                locStr = BuscaDescricao("OperadoraConvenio", parcdOperadora, "cdOperadora", "dsOperadora", "")
            End With

            ' The four value columns are summed into a single total, vlTodos, for all of the
            ' employee's contracts with this operator in the period.
            glbSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlTodos FROM FichaFinanceiraPlanoSaudeBenef "

            glbSQL = glbSQL & "WHERE "

            ' With at least one pair, the loop builds one parenthesised group of OR-ed pairs. For
            ' two pairs it yields " ( cdMatricula = A AND sqContrato = B OR  cdMatricula = C AND
            ' sqContrato = D )". Because AND binds tighter than OR, each enrolment stays tied to
            ' its own contract.
            For locLinhaTmp = 1 To UBound6(locMatriculaSeq, 1)
                If locLinhaTmp = 1 Then
                    glbSQL = glbSQL & " (" ' abre parenteses
                End If
                glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(locLinhaTmp).campo1 & " AND sqContrato = " & locMatriculaSeq(locLinhaTmp).campo2
                If UBound6(locMatriculaSeq, 1) > locLinhaTmp Then
                    glbSQL = glbSQL & " OR "
                Else
                    glbSQL = glbSQL & " )" 'fecha parenteses
                End If
            Next

            glbSQL = glbSQL & " and cdOperadora = " & parcdOperadora

            ' Regime "M" uses the calendar year. Regime "C" builds day/month/year literals,
            ' reformats them to month/day/year inside # date delimiters, and selects a range
            ' ending in the base year. A base year of 2023 selects dtMesAno from 1 December 2022
            ' through 1 November 2023, inclusive.
            If locTipoRegime = "M" Then
                glbSQL = glbSQL & " AND Year(dtMesAno) = " & locAnoBase

            ElseIf locTipoRegime = "C" Then
                'Não trabalha com Ano Vigente e sim com o Ano Base Informado
                glbSQL = glbSQL & " AND dtMesAno >= #" & Format6("01/12/" & (locAnoBase - 1), "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & " AND dtMesAno <= #" & Format6("01/11/" & locAnoBase, "MM/DD/YYYY", 0, 0) & "#"

            End If

            ' On failure the operator name is returned without an amount.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRssnapshot, glbPlataforma, locSnapShot) Then
                GoTo Saida
            End If

            ' Título
            If Not locSnapShot.EOF Then
                ' A null sum means no matching rows, so even the operator name is dropped.
                If IsNull(locSnapShot("vlTodos").Value) Then
                    locStr = ""
                Else
                    locStr = locStr & " R$ " & Format6(locSnapShot("vlTodos").Value, "#,###,###,##0.00", 0, 0)
                End If
            End If

            locSnapShot.Close()

            ' The per-beneficiary breakdown is built only when the third-parties box is unchecked.
            If chkTerceiros.Value = 0 Then
                locTitulo = ""

                ' Each distinct dependent number found in the period produces one segment of the
                ' breakdown.
                glbSQL = "SELECT distinct nrdependente  FROM FichaFinanceiraPlanoSaudeBenef "
                glbSQL = glbSQL & "WHERE "

                For locLinhaTmp = 1 To UBound6(locMatriculaSeq, 1)
                    If locLinhaTmp = 1 Then
                        glbSQL = glbSQL & " (" ' abre parenteses
                    End If
                    glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(locLinhaTmp).campo1 & " AND sqContrato = " & locMatriculaSeq(locLinhaTmp).campo2
                    If UBound6(locMatriculaSeq, 1) > locLinhaTmp Then
                        glbSQL = glbSQL & " OR "
                    Else
                        glbSQL = glbSQL & " )" 'fecha parenteses
                    End If
                Next

                If locTipoRegime = "M" Then
                    glbSQL = glbSQL & " AND Year(dtMesAno) = " & locAnoBase
                ElseIf locTipoRegime = "C" Then
                    ''Não trabalha com Ano Vigente e sim com o Ano Base Informado
                    glbSQL = glbSQL & " AND dtMesAno >= #" & Format6("01/12/" & (locAnoBase - 1), "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & " AND dtMesAno <= #" & Format6("01/11/" & locAnoBase, "MM/DD/YYYY", 0, 0) & "#"
                End If

                glbSQL = glbSQL & " And cdOperadora = " & parcdOperadora

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRssnapshot, glbPlataforma, locSnapShot) Then
                    GoTo Saida
                End If

                ' locSnapShot holds the dependent list while glbSnapShot is reused for the name
                ' query and then for the amount query inside each pass.
                Do While Not locSnapShot.EOF

                    'Será sempre exibida uma única linha para "Medicina em Grupo" / "Odontologia"
                    locLinha = Space(132)

                    ' The text is reset each pass, so a dependent whose name is not found
                    ' contributes only its amount.
                    locTexto = ""

                    'Buscando o nome do Dependente
                    glbSQL = "Select pessoa.nmPessoa, planobeneficiariodep.cdGrauParentesco "
                    glbSQL = glbSQL & " From planobeneficiariodep, Pessoa"
                    glbSQL = glbSQL & " Where planobeneficiariodep.cdOperadora = " & Val(parcdOperadora)

                    glbSQL = glbSQL & " AND "

                    For locLinhaTmp = 1 To UBound6(locMatriculaSeq, 1)
                        If locLinhaTmp = 1 Then
                            glbSQL = glbSQL & " (" ' abre parenteses
                        End If
                        glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(locLinhaTmp).campo1 & " AND sqContrato = " & locMatriculaSeq(locLinhaTmp).campo2
                        If UBound6(locMatriculaSeq, 1) > locLinhaTmp Then
                            glbSQL = glbSQL & " OR "
                        Else
                            glbSQL = glbSQL & " )" 'fecha parenteses
                        End If
                    Next

                    ' A beneficiary row with cdpessoadep = 0 is matched to the holder's own person
                    ' record, so the holder's name is used.
                    glbSQL = glbSQL & " and pessoa.cdpessoa " & " = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end"
                    glbSQL = glbSQL & " AND planobeneficiariodep.nrDependente = " & Val(locSnapShot("nrDependente").Value)

                    ' Only this failure path resets the mouse pointer before leaving.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRssnapshot, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        GoTo Saida
                    End If

                    With Me
                        If Not glbSnapShot.EOF Then
                            locDescricao = BuscaDescricao("GrauDependencia", glbSnapShot("cdGrauParentesco").Value, "cdGrauDependencia", "dsGrauDependencia", "")
                            ' An empty relationship description is shown as "Titular". The name
                            ' plus relationship is cut to 80 characters.
                            locTexto = Mid(Trim(glbSnapShot("NmPessoa").Value) & Space(2) & "(" & If(locDescricao = "", "Titular", locDescricao) & ")", 1, 80)
                        End If
                        glbSnapShot.Close()
                    End With

                    ' This is the same total as the operator query, restricted to the current
                    ' dependent number.
                    glbSQL = "SELECT SUM(vlFuncionario)+SUM(vlInscricao)+SUM(vlDespesa) + Sum (VlINSS) vlDependente FROM FichaFinanceiraPlanoSaudeBenef "

                    glbSQL = glbSQL & " WHERE "

                    For locLinhaTmp = 1 To UBound6(locMatriculaSeq, 1)
                        If locLinhaTmp = 1 Then
                            glbSQL = glbSQL & " (" ' abre parenteses
                        End If
                        glbSQL = glbSQL & " cdMatricula = " & locMatriculaSeq(locLinhaTmp).campo1 & " AND sqContrato = " & locMatriculaSeq(locLinhaTmp).campo2
                        If UBound6(locMatriculaSeq, 1) > locLinhaTmp Then
                            glbSQL = glbSQL & " OR "
                        Else
                            glbSQL = glbSQL & " )" 'fecha parenteses
                        End If
                    Next
                    If locTipoRegime = "M" Then
                        glbSQL = glbSQL & " AND Year(dtMesAno) = " & locAnoBase
                    ElseIf locTipoRegime = "C" Then
                        ''Não trabalha com Ano Vigente e sim com o Ano Base Informado
                        glbSQL = glbSQL & " AND dtMesAno >= #" & Format6("01/12/" & (locAnoBase - 1), "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " AND dtMesAno <= #" & Format6("01/11/" & locAnoBase, "MM/DD/YYYY", 0, 0) & "#"
                    End If

                    glbSQL = glbSQL & " and cdOperadora = " & parcdOperadora
                    glbSQL = glbSQL & " AND nrDependente = " & Val(locSnapShot("nrDependente").Value)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbRssnapshot, glbPlataforma) Then
                        GoTo Saida
                    End If

                    If Not glbSnapShot.EOF Then
                        If Not IsNull(glbSnapShot("vlDependente").Value) Then
                            ' A zero amount for a dependent number above zero clears the whole
                            ' accumulated text, including the operator total, and skips this
                            ' dependent. A zero for dependent number 0 is still listed.
                            If glbSnapShot("vlDependente").Value = 0 And Val(locSnapShot("nrDependente").Value) > 0 Then
                                locStr = ""
                                GoTo Fim
                            Else
                                ' The amount is kept in the class-level locValor and used by the
                                ' formatting below.
                                locValor = glbSnapShot("vlDependente").Value
                            End If
                        Else
                            GoTo Fim
                        End If
                    End If

                    glbSnapShot.Close()

                    ' Segments are separated by " - " from the second one on. For example, "Ana
                    ' (Titular) R$ 1.200,00 - Rui (Filho) R$ 300,00".
                    If Trim(locTitulo) <> "" Then
                        locTitulo = locTitulo & " - "
                    End If

                    locTitulo = locTitulo & locTexto & " R$ " & Format6(locValor, "#,###,###,##0.00", 0, 0)

Fim:
                    ' The skip paths jump here, so they still advance the dependent list.
                    locSnapShot.MoveNext()

                Loop

                locSnapShot.Close()

                ' The breakdown is appended with a leading " - ", even when locStr has been
                ' emptied or locTitulo is empty.
                locStr = locStr & " - " & locTitulo

            End If
        End If

' All early exits land here and return the text as it stands.
Saida:

        Return locStr

    End Function

End Class
