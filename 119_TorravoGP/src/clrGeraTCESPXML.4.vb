' Reads cdFixacao from TCSPAgentesPoliticosFixacao for one agent key and validity start date,
' returning 0 when no row is read.
Imports GP.DAO
Imports SULibrary.modSUSQL
Imports GP.Constantes
Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeraTCESPXML
    Inherits SUControlador

    Private Function funRetornaFormadeFixacao(pardtInicio As Date, parChave As Short) As Short

        Dim dbConsulta As DAORecordset

        ' Zero stays the result when the query is not read or finds no row.
        funRetornaFormadeFixacao = 0

        ' The date goes in as a #mm/dd/yyyy# literal, and the recordset is read only when this
        ' call returns False.
        If Not supCreateRecordset("Select cdFixacao from TCSPAgentesPoliticosFixacao" & _
                                  " Where " & _
                                  " cdAgente = " & parChave & _
                                  " AND dtInicioValidade = #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, dbConsulta) Then
            ' Only the first matching row is used.
            If Not dbConsulta.EOF Then funRetornaFormadeFixacao = dbConsulta("cdFixacao").Value
            dbConsulta.Close()
        End If

    End Function


End Class
