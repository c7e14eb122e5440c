' Reads and writes the VersoesGeracaoArquivo row that holds six per-bimester version values for
' one natureza origem, the only key either method uses. Reading runs a SELECT on the shared ODBC
' movement database; writing goes through a clsContainerDB update-or-insert on the MvtoSCP bank.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Friend Class VersoesGeracaoArquivoDAO
    ''' <summary>
    ''' Returns Nothing when the query itself fails, since the function result is then never
    ''' assigned; when no row matches, it returns an object carrying only IDSistemaOrigem, with
    ''' every version at its default.
    ''' </summary>
    Public Function ObterVersoesGeracaoArquivo(parIDSistemaOrigem As enuOrigemNatureza) As VersoesGeracaoArquivo

        Dim strSQL As String = "SELECT nrVersaoPrimeiroBimestre,"
        strSQL &= " nrVersaoSegundoBimestre,"
        strSQL &= " nrVersaoTerceiroBimestre,"
        strSQL &= " nrVersaoQuartoBimestre,"
        strSQL &= " nrVersaoQuintoBimestre,"
        strSQL &= " nrVersaoSextoBimestre"
        strSQL &= " FROM VersoesGeracaoArquivo"
        ' The enum is cast to its integer value before concatenation, so the filter reads as a
        ' plain number, for example ID_NATUREZA_ORIGEM = 3.
        strSQL &= " WHERE ID_NATUREZA_ORIGEM = " & CType(parIDSistemaOrigem, Integer)

        Dim objVersoesGeracaoArquivo As New VersoesGeracaoArquivo
        Dim rs As DAORecordset

        If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rs) Then

            objVersoesGeracaoArquivo.IDSistemaOrigem = parIDSistemaOrigem

            If rs.EOF = False Then
                objVersoesGeracaoArquivo.NrVersaoPrimeiroBimestre = rs("NrVersaoPrimeiroBimestre").Value
                objVersoesGeracaoArquivo.NrVersaoSegundoBimestre = rs("NrVersaoSegundoBimestre").Value
                objVersoesGeracaoArquivo.NrVersaoTerceiroBimestre = rs("NrVersaoTerceiroBimestre").Value
                objVersoesGeracaoArquivo.NrVersaoQuartoBimestre = rs("NrVersaoQuartoBimestre").Value
                objVersoesGeracaoArquivo.NrVersaoQuintoBimestre = rs("NrVersaoQuintoBimestre").Value
                objVersoesGeracaoArquivo.NrVersaoSextoBimestre = rs("NrVersaoSextoBimestre").Value
            End If

            ObterVersoesGeracaoArquivo = objVersoesGeracaoArquivo
        End If
    End Function

    ''' <summary>
    ''' Updates the row whose ID_NATUREZA_ORIGEM matches, or inserts one with a generated ID column
    ''' when none does; all six versions are written as strings, and the result is whatever Executar
    ''' reports.
    ''' </summary>
    Public Function Gravar(parVersoesGeracaoArquivo As VersoesGeracaoArquivo) As Boolean

        Dim cntUpInsert As clsContainerDB
        cntUpInsert = New clsContainerDB

        cntUpInsert.Inicializar("VersoesGeracaoArquivo", enuBancoFinanceira.MvtoSCP)
        cntUpInsert.Servico = enumContainerDBServico.enuUpdateInsert
        cntUpInsert.GeraId = True
        cntUpInsert.CampoID = "ID"
        cntUpInsert.CamposChave = "ID_NATUREZA_ORIGEM"

        cntUpInsert.Field("ID_NATUREZA_ORIGEM").AsInteger = parVersoesGeracaoArquivo.IDSistemaOrigem
        cntUpInsert.Field("nrVersaoPrimeiroBimestre").AsString = parVersoesGeracaoArquivo.NrVersaoPrimeiroBimestre
        cntUpInsert.Field("nrVersaoSegundoBimestre").AsString = parVersoesGeracaoArquivo.NrVersaoSegundoBimestre
        cntUpInsert.Field("nrVersaoTerceiroBimestre").AsString = parVersoesGeracaoArquivo.NrVersaoTerceiroBimestre
        cntUpInsert.Field("nrVersaoQuartoBimestre").AsString = parVersoesGeracaoArquivo.NrVersaoQuartoBimestre
        cntUpInsert.Field("nrVersaoQuintoBimestre").AsString = parVersoesGeracaoArquivo.NrVersaoQuintoBimestre
        cntUpInsert.Field("nrVersaoSextoBimestre").AsString = parVersoesGeracaoArquivo.NrVersaoSextoBimestre

        Return cntUpInsert.Executar

    End Function
End Class
