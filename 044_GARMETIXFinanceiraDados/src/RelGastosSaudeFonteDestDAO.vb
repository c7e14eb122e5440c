' Maintains links between a health-spending entry, a destination source and a validity year in
' REL_GASTOS_SAUDE_FONTE_DEST. It offers an insert, an existence check on the same three columns,
' and a delete whose filters are optional. Each method returns the Boolean from supExecutaSQL or
' supExisteSQL unchanged.
Imports System.String
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class RelGastosSaudeFonteDestDAO
    Implements IRelGastosSaudeFonteDestDAO

    Public Sub Dispose() Implements IRelGastosSaudeFonteDestDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' idFonteDestinacao is text and goes through fugAjustaConsultaSQLComString; the two numeric
    ''' fields are embedded with CStr. Existe checks the same three values and can be called first
    ''' to avoid inserting a duplicate link.
    ''' </summary>
    Public Function Adicionar(ByVal parRelGastosSaudeFonteDest As RelGastosSaudeFonteDest, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRelGastosSaudeFonteDestDAO.Adicionar

        Dim consulta As String

        consulta = _
                   "INSERT INTO REL_GASTOS_SAUDE_FONTE_DEST (" & _
                   "ID_GASTOS_SAUDE," & _
                   "ID_FONTE_DESTINACAO," & _
                   "ANO_VIGENCIA" & _
                   ") VALUES (" & _
                   CStr(parRelGastosSaudeFonteDest.idGastosSaude) & "," & _
                   fugAjustaConsultaSQLComString(parRelGastosSaudeFonteDest.idFonteDestinacao) & "," & _
                   CStr(parRelGastosSaudeFonteDest.anoVigencia) & _
                   ")"


        Return supExecutaSQL(consulta, 512, parDataBasePPA)

    End Function

    '-------------------------------------------------------------------------------------------------------------------------
    Public Function Existe(ByVal parRelGastosSaudeFonteDest As RelGastosSaudeFonteDest, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRelGastosSaudeFonteDestDAO.Existe
        Dim consulta As String

        ' TOP 1 1 stops at the first match, because only whether a row exists matters.
        consulta = _
                "  SELECT TOP 1 1 FROM REL_GASTOS_SAUDE_FONTE_DEST " & _
                String.Format(" WHERE ID_GASTOS_SAUDE = {0} ", parRelGastosSaudeFonteDest.idGastosSaude) & _
                String.Format("   AND ID_FONTE_DESTINACAO = {0} ", fugAjustaConsultaSQLComString(parRelGastosSaudeFonteDest.idFonteDestinacao)) & _
                String.Format("   AND ANO_VIGENCIA = {0} ", parRelGastosSaudeFonteDest.anoVigencia)

        Return supExisteSQL(consulta, 512, parDataBasePPA)

    End Function

    '-------------------------------------------------------------------------------------------------------------------------
    Public Function Deletar(ByVal parRelGastosSaudeFonteDest As RelGastosSaudeFonteDest, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRelGastosSaudeFonteDestDAO.Deletar
        Dim consulta As String

        consulta = "  DELETE REL_GASTOS_SAUDE_FONTE_DEST "
        ' WHERE 1 = 1 lets every optional filter below start with AND, whichever ones are present.
        consulta &= " WHERE 1 = 1 "

        ' Each filter is added only when its field is set, meaning a positive number or non-blank
        ' text. For example, idGastosSaude 5 with a blank source and year 0 deletes every link of
        ' entry 5 across all sources and years. With all three fields unset, the statement removes
        ' every row of the table.
        If parRelGastosSaudeFonteDest.idGastosSaude > 0 Then
            consulta &= String.Format(" AND ID_GASTOS_SAUDE = {0} ", parRelGastosSaudeFonteDest.idGastosSaude)
        End If

        If Not String.IsNullOrWhiteSpace(parRelGastosSaudeFonteDest.idFonteDestinacao) Then
            consulta &= String.Format(" AND ID_FONTE_DESTINACAO = {0} ", fugAjustaConsultaSQLComString(parRelGastosSaudeFonteDest.idFonteDestinacao))
        End If

        If parRelGastosSaudeFonteDest.anoVigencia > 0 Then
            consulta &= String.Format(" AND ANO_VIGENCIA = {0} ", parRelGastosSaudeFonteDest.anoVigencia)
        End If


        Return supExecutaSQL(consulta, 512, parDataBasePPA)

    End Function

End Class
