' Adds a provision amount to one row of a work table keyed by matricula, contract and verba,
' creating the row if it does not exist yet. A zero value or zero event code writes nothing. When
' the row exists, the value is added to its monthly, integral and base amounts. When it is
' missing, a row is inserted with fixed calculation type, habilitation and flags. SQL text is
' built in the shared glbSql and run through supCreateRecordset, and the lookup result in snpWork1
' is read while the update is built.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.modVB6
Imports GP.Dominio.modGeral
Imports GP.AcessoDados
Imports VBLibrary.VB6Methods

Partial Public Class clsMovimentoContabil 

    Private Sub GravaProvisaoFicha(PMatricula As Integer, PContrato As Short, PData As String, PVerba As Short,
                                   PValor As Double, PQtMensal2200 As Double, PVlMensal1017 As Double,
                                   PcdEvento As Object, PcdCategoriaEconomica As String)

        ' A zero amount would add nothing to an existing row, so nothing is written.
        If PValor = 0 Then
            Exit Sub
        End If

        ' Val gives 0 when the event code has no leading number, so such codes are also skipped.
        If Val(PcdEvento) = 0 Then
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Verifica se existe registro
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        glbSql = "Select * from " & locTabelaFichaWorkProvisao
        ' The match uses only these three keys, so amounts for the same verba add up in one row
        ' whatever PData is.
        glbSql = glbSql & " where cdMatricula =" & PMatricula
        glbSql = glbSql & " and   sqContrato =" & PContrato
        glbSql = glbSql & " and   cdVerba = " & PVerba

        ' If the lookup query fails, nothing is inserted or updated.
        If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork1) Then

            If snpWork1.EOF Then

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Inclui nova verba
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                glbSql = "INSERT INTO " & locTabelaFichaWorkProvisao
                glbSql = glbSql & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, "
                glbSql = glbSql & "cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, "
                glbSql = glbSql & "vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, "
                glbSql = glbSql & "qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) "
                glbSql = glbSql & "VALUES ("

                glbSql = glbSql & PMatricula & ", "
                glbSql = glbSql & PContrato & ", "
                ' Competence and payment dates both take PData, written month first inside #
                ' delimiters.
                glbSql = glbSql & "#" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#, "
                glbSql = glbSql & 9 & ", "
                glbSql = glbSql & 1 & ", "
                glbSql = glbSql & PVerba & ", "
                glbSql = glbSql & "'" & "B" & "', "
                glbSql = glbSql & "#" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#, "
                glbSql = glbSql & "' ', "
                ' On insert, PValor fills vlBaseCalculo, vlIntegral and vlMensal, the same three
                ' columns the update branch increments.
                glbSql = glbSql & supConverteNumeroFormatoAmericano(PValor) & ", "
                glbSql = glbSql & supConverteNumeroFormatoAmericano(PValor) & ", "
                glbSql = glbSql & supConverteNumeroFormatoAmericano(PValor) & ", "
                ' PQtMensal2200 fills qtIntegral, qtMensal and qtHorasIntegral.
                glbSql = glbSql & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                glbSql = glbSql & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                glbSql = glbSql & "' ', "
                glbSql = glbSql & 0 & ", "

                glbSql = glbSql & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                ' Monthly hours come from value divided by the monthly rate, truncated to two
                ' places. For example, 100 / 30 = 3.333 gives 3.33. Both inputs must be positive,
                ' which also keeps the division away from zero; otherwise the quantity is reused.
                If PQtMensal2200 > 0 And PVlMensal1017 > 0 Then
                    glbSql = glbSql & supConverteNumeroFormatoAmericano(TruncaDecimal(PValor / PVlMensal1017, 2)) & ", "
                Else
                    glbSql = glbSql & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                End If

                glbSql = glbSql & "'" & "P" & "'"
                glbSql = glbSql & ")"

                ' A failed insert ends the method at once.
                If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

            Else

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Atualiza verba
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                glbSql = " update  " & locTabelaFichaWorkProvisao
                ' New totals are computed here from the row just read plus PValor, so snpWork1
                ' must still be open. For example, stored 200 plus 50 is written as 250. Quantity
                ' columns keep their stored values.
                glbSql = glbSql & " set vlMensal =" & supConverteNumeroFormatoAmericano(PValor + snpWork1("vlMensal").Value)
                glbSql = glbSql & ",  vlIntegral =" & supConverteNumeroFormatoAmericano(PValor + snpWork1("vlIntegral").Value)
                glbSql = glbSql & ",  vlBaseCalculo =" & supConverteNumeroFormatoAmericano(PValor + snpWork1("vlBaseCalculo").Value)

                glbSql = glbSql & " where cdMatricula =" & PMatricula
                glbSql = glbSql & " and   sqContrato =" & PContrato
                glbSql = glbSql & " and   cdVerba = " & PVerba

                If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

            End If

            ' Reached only after a successful insert or update.
            snpWork1.Close()

        End If

    End Sub

End Class
