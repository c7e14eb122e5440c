' Reads and seeds the TIPO_FUNDAMENTO_LEGAL table through the SULibrary SQL helpers on a database
' handle the caller passes in. InsereDadosIniciais writes one row per listed
' TipoFundamentoLegalEnum member, using the member's numeric value as ID and the text
' EnumHelper.GetEnumDescription returns as DESCRICAO. Each row goes through InsereTipoFundamento,
' which skips IDs already present, so seeding can run again over a filled table. ObterTodos
' queries every row ordered by ID and passes the recordset to MapToListModel, which builds domain
' objects and closes it. The class holds no fields; each call works only with the database it is
' given.
Imports GARMETIX.Financeira.PL.Dominio
Imports System.Collections.Generic
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio

Public Class TipoFundamentoLegalDAO
    Implements ITipoFundamentoLegalDAO

    ''' <summary>
    ''' The class owns no fields or connections, so disposal only tells the GC to skip finalization;
    ''' the database handle stays with the caller.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns True when the existence check finds the ID or the insert succeeds, and False only
    ''' when supExecutaSQL reports failure. The check is by ID alone, so an existing row with a
    ''' different description is left unchanged.
    ''' </summary>
    Private Function InsereTipoFundamento(ByVal ID As Integer,
                                          ByVal Descricao As String,
                                          ByVal DB As VBLibrary.DAODatabase) As Boolean

        If Not supExisteSQL("SELECT TOP 1 1 FROM TIPO_FUNDAMENTO_LEGAL WHERE ID = " & ID,
                             512,
                             DB) Then
            ' Apostrophes are doubled to keep the SQL literal intact: a description Nota d'Empenho
            ' is written as 'Nota d''Empenho'. The ID is concatenated as its integer text, so ID 3
            ' gives VALUES ( 3 , '...').
            If Not supExecutaSQL("INSERT INTO TIPO_FUNDAMENTO_LEGAL (ID, DESCRICAO)" & _
                                 " VALUES " & _
                                 " ( " & _
                                 ID & _
                                 " , '" & Replace(Descricao, "'", "''") & "')", 512, DB) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Walks the recordset to EOF, building one TipoFundamentoLegal per row, then closes it; a
    ''' Nothing recordset yields an empty list. CType of a DBNull ID or DESCRICAO throws, so both
    ''' columns must hold values.
    ''' </summary>
    Private Function MapToListModel(ByVal recordSet As VBLibrary.DAORecordset, ByVal db As VBLibrary.DAODatabase) As ICollection(Of TipoFundamentoLegal)
        Dim oModelList As ICollection(Of TipoFundamentoLegal) = New List(Of TipoFundamentoLegal)
        If (Not recordSet Is Nothing) Then
            While Not recordSet.EOF
                Dim oModel As New TipoFundamentoLegal(CType(recordSet.Item("ID").Value, Integer), _
                                                      CType(recordSet.Item("DESCRICAO").Value, String))
                oModelList.Add(oModel)
                ' Without MoveNext the loop never reaches EOF and keeps adding the first row.
                recordSet.MoveNext()
            End While
            recordSet.Close()
        End If
        Return oModelList
    End Function

    ''' <summary>
    ''' Stops at the first failed insert and returns False, leaving rows written before it in place,
    ''' so the order of these blocks decides which types exist after a partial failure. Each enum
    ''' member is passed where an Integer ID is expected, so its numeric value becomes the row ID.
    ''' Only the members listed here are seeded; a new type needs its own block before the final
    ''' Return True.
    ''' </summary>
    Public Function InsereDadosIniciais(ByVal DB As VBLibrary.DAODatabase) As Boolean Implements ITipoFundamentoLegalDAO.InsereDadosIniciais

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.BOLETOBANCARIO, _
                                    EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.BOLETOBANCARIO), _
                                    DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.FPAS, _
                                    EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.FPAS), _
                                    DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.GPS, _
                                    EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.GPS), _
                                    DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.PORTARIA, _
                                    EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.PORTARIA), _
                                    DB) Then
            Return False
        End If


        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.CONTRATO, _
                                    EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.CONTRATO), _
                                    DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.CONVENIO, _
                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.CONVENIO), _
                           DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.TED, _
                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.TED), _
                           DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.NOTADOTACAO, _
                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.NOTADOTACAO), _
                           DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.NOTADOTACAOEMPENHO, _
                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.NOTADOTACAOEMPENHO), _
                           DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.AUTORIZACAOEMPENHOREFORMULACAO, _
                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.AUTORIZACAOEMPENHOREFORMULACAO), _
                           DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.AUTORIZACAOEMPENHOANULACAO, _
                          EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.AUTORIZACAOEMPENHOANULACAO), _
                          DB) Then
            Return False
        End If

        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.NOURACONTRATUAL, _
                                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.NOURACONTRATUAL), _
                                           DB) Then
            Return False
        End If
        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.TERMODEAGUA, _
                                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.TERMODEAGUA), _
                                           DB) Then
            Return False
        End If
        If Not InsereTipoFundamento(TipoFundamentoLegalEnum.OBRASANDAMENTO, _
                                           EnumHelper.GetEnumDescription(TipoFundamentoLegalEnum.OBRASANDAMENTO), _
                                           DB) Then
            Return False
        End If
        ' Reached only when every insert returned True, counting those that found the row already
        ' present.
        Return True
    End Function

    ''' <summary>
    ''' Ordering by ID makes the list follow the numeric enum values; if the query leaves
    ''' rsRecordSet as Nothing, MapToListModel returns an empty list.
    ''' </summary>
    Public Function ObterTodos(ByVal db As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of PL.Dominio.TipoFundamentoLegal) Implements ITipoFundamentoLegalDAO.ObterTodos
        Dim rsRecordSet As VBLibrary.DAORecordset = Nothing
        SULibrary.modSUSQL.supConsultaSQL("SELECT ID, DESCRICAO FROM TIPO_FUNDAMENTO_LEGAL ORDER BY ID", 512, db, rsRecordSet)
        Return MapToListModel(rsRecordSet, db)
    End Function
End Class
