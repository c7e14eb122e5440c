' Reads element-per-account rows, joined with their common elements as they stood in a given
' financial year, and turns each row into an ElementoContaCorrente. The year is fixed when the
' object is built and feeds the effective-date subquery in ObterDados. Both public methods call
' ObterDados and then walk the returned container row by row through funCriaObjetofromContainer. A
' zero account code or a zero type widens the query instead of filtering it.
Imports SULibrary

Public Class ElementoContaCorrenteDAO

#Region " Declarações Locais "
    ''' <summary>
    ''' Caps the effective date in every query this instance runs.
    ''' </summary>
    Private glfExercicio As Integer

#End Region

    Public Sub New(ByVal parExercicio As Integer)

        glfExercicio = parExercicio

    End Sub


#Region " Private "

    ''' <summary>
    ''' Builds the SQL text and loads the matching rows into a container. If ExecSQL reports
    ''' failure, the new container is returned without loading any rows instead of raising an error.
    ''' </summary>
    Private Function ObterDados(ByVal parcdContaCorrenteTCE As Integer, ByVal parIdTipo As GARMETIX.Financeira.Dominio.enumTipoElementoComum) As clsContainer

        Dim vrContainer As New clsContainer
        Dim vrSQL As New Text.StringBuilder

        vrSQL.AppendLine("SELECT * FROM PPACC_TCE_Elementos a, PPAElementoComum b ")
        vrSQL.AppendLine("WHERE b.idElementoComum = a.idElementoComum")
        ' Keeps only the rows at each account's latest dtAlteracao whose year is not after the
        ' exercise year. For example, with rows in years Y-2 and Y+1 and exercise Y, only the Y-2
        ' rows survive. The subquery ignores idElementoComum, so an element missing at that latest
        ' date is dropped even if it existed earlier.
        vrSQL.AppendLine("AND a.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPACC_TCE_Elementos Vigencia")
        vrSQL.AppendLine("                      WHERE Vigencia.cdContaCorrenteTCE = a.cdContaCorrenteTCE")
        vrSQL.AppendLine(String.Format("                       AND YEAR(Vigencia.dtAlteracao) <= {0})", glfExercicio))

        If parcdContaCorrenteTCE <> 0 Then
            vrSQL.AppendLine(String.Format(" AND a.cdContaCorrenteTCE = {0}", parcdContaCorrenteTCE))
        End If

        If parIdTipo <> 0 Then
            ' Format "D" writes the enum's underlying number rather than its name, so the filter
            ' compares numbers.
            vrSQL.AppendLine(String.Format(" AND b.idTipo = {0}", parIdTipo.ToString("D")))
        End If

        Using vrRs = New RecordSetFinanceira
            If vrRs.ExecSQL(vrSQL.ToString, CType(6, GARMETIX.Financeira.Dominio.enuBancoFinanceira)) = False Then Return vrContainer

            ' The rows are loaded before End Using disposes the recordset.
            vrContainer.LoadFromRecordset(vrRs.snapShot, False)


        End Using
        Return vrContainer
    End Function

#End Region

#Region " Public "

    Public Function ObterTodosElementosTodasContas(ByVal paridTipo As GARMETIX.Financeira.Dominio.enumTipoElementoComum) As List(Of Torravo.CP.ElementoContaCorrente)

        Dim vrLista As New List(Of Torravo.CP.ElementoContaCorrente)
        Dim vrContainerDados As clsContainer

        ' Account code 0 removes the account filter, so the current elements of every account come
        ' back.
        vrContainerDados = ObterDados(0, paridTipo)

        Do While vrContainerDados.EOF = False
            vrLista.Add(funCriaObjetofromContainer(vrContainerDados))
            vrContainerDados.MoveNext()
        Loop

        Return vrLista
    End Function

    Public Function ObterTodosElementosDaContaCorrente(ByVal parcdContaCorrenteTCE As Integer, ByVal paridTipo As GARMETIX.Financeira.Dominio.enumTipoElementoComum) As List(Of Torravo.CP.ElementoContaCorrente)

        Dim vrLista As New List(Of Torravo.CP.ElementoContaCorrente)
        Dim vrContainerDados As clsContainer

        vrContainerDados = ObterDados(parcdContaCorrenteTCE, paridTipo)

        Do While vrContainerDados.EOF = False
            vrLista.Add(funCriaObjetofromContainer(vrContainerDados))
            vrContainerDados.MoveNext()
        Loop

        Return vrLista
    End Function

#End Region

    ''' <summary>
    ''' Maps the current row only, and callers advance the container. The idElementoComum and idTipo
    ''' columns are each read into both the account element and its ElementoComumDTO.
    ''' </summary>
    Private Function funCriaObjetofromContainer(ByVal parContainerDados As clsContainer) As ElementoContaCorrente

        Dim vrObj As New ElementoContaCorrente

        vrObj.CdContaCorrenteTCE = parContainerDados.FieldByName("cdContaCorrenteTCE").AsInteger
        vrObj.DtAlteracao = parContainerDados.FieldByName("dtAlteracao").AsDate
        vrObj.IdElementoComum = parContainerDados.FieldByName("idElementoComum").AsShort
        vrObj.DsElemento = parContainerDados.FieldByName("DsElemento").AsString
        vrObj.IdTipo = parContainerDados.FieldByName("idTipo").AsShort
        vrObj.IdClassificacao = parContainerDados.FieldByName("idClassificacao").AsShort

        Dim vrElementoComum As New Torravo.CP.ElementoComumDTO

        vrElementoComum.idElementoComum = parContainerDados.FieldByName("idElementoComum").AsShort
        vrElementoComum.dsElementoComum = parContainerDados.FieldByName("dsElementoComum").AsString
        vrElementoComum.dsCampoElementoComum = parContainerDados.FieldByName("dsCampoElementoComum").AsString
        vrElementoComum.dsFinalidade = parContainerDados.FieldByName("dsFinalidade").AsString
        vrElementoComum.nrTamanhoCampo = parContainerDados.FieldByName("nrTamanhoCampo").AsShort
        vrElementoComum.idTipo = parContainerDados.FieldByName("idTipo").AsShort
        vrElementoComum.idTipoCampo = parContainerDados.FieldByName("idTipoCampo").AsShort

        vrObj.ElementoComum = vrElementoComum

        Return vrObj

    End Function

End Class
