' Builds and runs one INSERT into a DIRF value table for the base year, carrying thirteen monthly
' amounts for the current employee row together with topic, subtopic and verba codes. The employee
' keys come from the current row of snpFunc, the table year from locAnoBase, and the monthly
' amounts from a class-level array picked by the verba code. The caller must therefore fill those
' arrays and position snpFunc before calling. The record type and beneficiary columns exist only
' from certain base years onward, and each insert that is sent adds one to locContador2.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Math
Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador
    'Variaveis para usar nas consultas

    Private Sub GravaDirf(pTopico As Short, pSubTopico As Short, PVerba As Short, Optional pcdTipoRegistro As String = "", Optional parCdBeneficiario As Short = 0)
        'O campo locVLMes[1] se refere ao tipo 13o.Salário (adiantamento de 13o.)
        If LocInTransfer.Value <> "T" Then
            ' The table name takes the base year as a suffix, so locAnoBase 2016 targets
            ' DirfValor2016 and each year's rows go to a separate table.
            glbSQL = "INSERT INTO DirfValor" & locAnoBase & "("
            glbSQL = glbSQL & "cdMatricula,"
            glbSQL = glbSQL & "sqContrato,"
            glbSQL = glbSQL & "CdPessoa,"
            glbSQL = glbSQL & "CdTopico,"
            glbSQL = glbSQL & "CdSubTopico,"
            glbSQL = glbSQL & "CdVerba,"
            glbSQL = glbSQL & "VlMes1,"
            glbSQL = glbSQL & "VlMes2,"
            glbSQL = glbSQL & "VlMes3,"
            glbSQL = glbSQL & "VlMes4,"
            glbSQL = glbSQL & "VlMes5,"
            glbSQL = glbSQL & "VlMes6,"
            glbSQL = glbSQL & "VlMes7,"
            glbSQL = glbSQL & "VlMes8,"
            glbSQL = glbSQL & "VlMes9,"
            glbSQL = glbSQL & "VlMes10,"
            glbSQL = glbSQL & "VlMes11,"
            glbSQL = glbSQL & "VlMes12,"
            glbSQL = glbSQL & "VlMes13,"
            ' Up to here the list always has 20 columns: six keys, VlMes1 to VlMes13, and
            ' InControle.
            glbSQL = glbSQL & "InControle"
            ' This year check must match the one that appends the value further down, or the
            ' column and value counts differ; 2009 gives 20 columns, 2010 gives 21 and 2016 gives
            ' 22.
            If locAnoBase >= 2010 Then
                glbSQL = glbSQL & ", cdTipoRegistro"
            End If
            If locAnoBase >= 2016 Then
                glbSQL = glbSQL & ", cdBeneficiario"
            End If
            glbSQL = glbSQL & ") VALUES ( "
            ' These employee keys are appended without quotes, so they go into the SQL as bare
            ' numbers taken from the current snpFunc row.
            glbSQL = glbSQL & snpFunc("cdMatricula").Value
            glbSQL = glbSQL & "," & snpFunc("sqContrato").Value
            glbSQL = glbSQL & "," & snpFunc("cdPessoa").Value
            ' The topic, subtopic and verba arguments are Short and are appended as plain
            ' integers.
            glbSQL = glbSQL & "," & pTopico
            glbSQL = glbSQL & "," & pSubTopico
            glbSQL = glbSQL & "," & PVerba
            ' Verba 0 takes its amounts from LocVLMes, the general monthly array; the special
            ' verbas below each use their own array.
            If PVerba = 0 Then
                ' Only topic 5, subtopic 1 keeps negative monthly amounts as they are; for
                ' example, LocVLMes(3) = -150.5 is written as -150.5 here.
                If pTopico = 5 And pSubTopico = 1 Then
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(1)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(2)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(3)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(4)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(5)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(6)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(7)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(8)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(9)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(10)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(11)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(12)))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMes(13)))
                Else
                    ' For every other topic each negative month is raised to zero before
                    ' formatting, so the same -150.5 would be written as 0; positive values pass
                    ' through unchanged.
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(1) < 0, 0, LocVLMes(1))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(2) < 0, 0, LocVLMes(2))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(3) < 0, 0, LocVLMes(3))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(4) < 0, 0, LocVLMes(4))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(5) < 0, 0, LocVLMes(5))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(6) < 0, 0, LocVLMes(6))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(7) < 0, 0, LocVLMes(7))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(8) < 0, 0, LocVLMes(8))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(9) < 0, 0, LocVLMes(9))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(10) < 0, 0, LocVLMes(10))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(11) < 0, 0, LocVLMes(11))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(12) < 0, 0, LocVLMes(12))))
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(IIf(LocVLMes(13) < 0, 0, LocVLMes(13))))
                End If
            End If

            ' Verba 1299 writes the thirteen entries of locVl1299 in month order, with no clamping
            ' of negatives, unlike the verba 0 branch.
            If PVerba = 1299 Then
                'Demais Despesas com Leasing
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(1))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(2))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(3))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(4))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(5))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(6))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(7))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(8))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(9))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(10))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(11))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(12))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1299(13))
            End If

            ' Verba 1158 reads locVl1158 in the same way, with slots 1 to 13 mapping to VlMes1 to
            ' VlMes13.
            If PVerba = 1158 Then
                'Despesas Moradia Exterior
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(1))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(2))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(3))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(4))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(5))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(6))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(7))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(8))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(9))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(10))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(11))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(12))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1158(13))
            End If

            ' Verba 1197 reads locVl1197, also without clamping, so negative entries reach the
            ' table as they are.
            If PVerba = 1197 Then
                'Despesas 1197
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(1))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(2))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(3))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(4))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(5))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(6))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(7))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(8))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(9))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(10))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(11))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(12))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVl1197(13))
            End If

            ' Verba 1000 reads LocVLMesTopico47 instead of LocVLMes, so the caller has to fill
            ' that array before calling with this verba.
            If PVerba = 1000 Then
                'Aqui trata o salário base com o topico 47
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(1)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(2)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(3)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(4)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(5)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(6)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(7)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(8)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(9)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(10)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(11)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(12)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(CDbl(LocVLMesTopico47(13)))
            End If

            ' InControle is always written as 0 by this method.
            glbSQL = glbSQL & ",0"
            ' The record type is the only text value; single quotes are doubled so a value such as
            ' O'X becomes 'O''X' inside the SQL literal.
            If locAnoBase >= 2010 Then
                glbSQL = glbSQL & ",'" + Replace(pcdTipoRegistro, "'", "''") + "'"
            End If
            ' The beneficiary code is appended unquoted and defaults to 0 when the caller leaves
            ' it out.
            If locAnoBase >= 2016 Then
                glbSQL = glbSQL & ", " + CStr(parCdBeneficiario)
            End If
            ' Closing the VALUES list here assumes that exactly one value branch above appended
            ' all thirteen months.
            glbSQL = glbSQL & ")"
            ' The finished INSERT goes through supCreateRecordset on the company database
            ' connection and platform held in the global settings.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Firehouse, glbPlataforma)

            ' The counter grows only when an insert is sent; calls made while LocInTransfer is "T"
            ' leave it unchanged.
            locContador2 = locContador2 + 1
        End If

    End Sub
End Class
