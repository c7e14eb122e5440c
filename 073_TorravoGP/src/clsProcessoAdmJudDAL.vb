Imports SULibrary

''' <summary>
''' Builds and runs the SQL that reads, inserts, updates and deletes ProcessoAdmJud rows from a
''' clsProcessoAdmJudBLL. Each method reports success only as a Boolean.
''' </summary>
Friend Class clsProcessoAdmJudDAL

    '========================================================================================================================
    'Declaração de variáveis internas da classe.
    Private glfProcessoAdmJudDB As New SULibrary.clsContainer
    Private glfGenericoDAL As New clsGenericaDAL
    '========================================================================================================================

    '========================================================================================================================
    'Descrição: Procedimento para obter um registro do banco de dados com base nas propriedades do usuário de controle
    'já preenchidas.
    'Parâmetro: parObjProcessoAdmJud - objeto de controle de ProcessoAdmJud
    '           parObjOutDTO - objeto de retorno dos dados obtidos pelo modelo
    'Retorno: True se o registro foi obtido; False caso não tenha sido localizado o registro, ou houver erros.
    Public Function Obtem(parObjProcessoAdmJud As clsProcessoAdmJudBLL, ByRef parObjOutDTO As SULibrary.clsContainer) As Boolean

        Dim lpsSQL As String

        'Inicia a montagem da consulta.
        lpsSQL = "SELECT * "
        lpsSQL = lpsSQL & " FROM   ProcessoAdmJud "
        ' Id is written without quotes, so it must render as a plain numeric literal.
        lpsSQL = lpsSQL & " WHERE  id = " & parObjProcessoAdmJud.Id

        'Copia a saída da consulta para o objeto de saída
        If glfProcessoAdmJudDB.LoadFromSQL(lpsSQL, SULibrary.glbDataBaseODBC, 0, False) Then
            ' This is reached only when the load succeeds. Otherwise the function keeps its
            ' default of False and parObjOutDTO is left as the caller passed it.
            parObjOutDTO = (glfProcessoAdmJudDB)
            Obtem = True
        End If

    End Function
    '========================================================================================================================

    '========================================================================================================================
    'Descrição: Faz a inclusão de um registro no banco de dados com base nas propriedades do usuário de controle já preenchidas.
    'Parâmetro: parObjProcessoAdmJud - objeto de controle do ProcessoAdmJud
    'Retorno: True, se a inclusão foi realizada com sucesso, caso contrário, retorna False
    Public Function Inclui(parObjProcessoAdmJud As clsProcessoAdmJudBLL) As Boolean

        Dim lpsSQL As String

        lpsSQL = ""
        ' The id column is not written here, and the function returns only a Boolean, so the
        ' caller does not get the new record's id.
        lpsSQL = lpsSQL & "INSERT INTO ProcessoAdmJud"
        lpsSQL = lpsSQL & "       ("
        lpsSQL = lpsSQL & "       tpInscricao"
        lpsSQL = lpsSQL & "     , nrInscricao"
        lpsSQL = lpsSQL & "     , tpProcesso"
        lpsSQL = lpsSQL & "     , nrProcesso"
        lpsSQL = lpsSQL & "     , indSusp"
        lpsSQL = lpsSQL & "     , dtDecisao"
        lpsSQL = lpsSQL & "     , indDeposito"
        lpsSQL = lpsSQL & "     , ufVara"
        lpsSQL = lpsSQL & "     , codMunicipio"
        lpsSQL = lpsSQL & "     , idVara"
        lpsSQL = lpsSQL & "     , indAutoria"
        ' The column list and the VALUES list are matched by position, so a field added, removed
        ' or moved here must change in both lists at the same point.
        lpsSQL = lpsSQL & "       ) VALUES ("
        ' Each value goes through fugAjustaCampoSQL with its own data type. Keep each column's
        ' type the same here and in Altera, so that both statements write the column in the same
        ' form.
        lpsSQL = lpsSQL & "       " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.tpInscricao, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.nrInscricao, SULibrary.enuContainerDataType.Decimal)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.tpProcesso, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.nrProcesso, SULibrary.enuContainerDataType.TextoLivre)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.indSusp, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.dtDecisao, SULibrary.enuContainerDataType.DataHora)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.indDeposito, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.ufVara, SULibrary.enuContainerDataType.TextoLivre)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.codMunicipio, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.idVara, SULibrary.enuContainerDataType.TextoLivre)
        lpsSQL = lpsSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.indAutoria, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & "       )"

        ' The check holds only when the call returns True (-1 as an integer), because Not flips
        ' every bit and only -1 becomes 0. Any other result, even a nonzero one such as 1, leaves
        ' the function returning False.
        If (Not supCreateRecordset(lpsSQL, 0, SULibrary.glbDatabase, SULibrary.glbDataBaseODBC, SULibrary.TipoRecordset.Comando, SULibrary.glbPlataforma)) = 0 Then

            'Retorna True, indicando que a inclusão foi realizada com sucesso.
            Inclui = True

        End If

    End Function
    '========================================================================================================================

    '========================================================================================================================
    'Descrição: Faz a alteração de um registro no banco de dados com base nas propriedades do usuário de controle já preenchidas.
    'Parâmetro: parObjProcessoAdmJud - objeto de controle do ProcessoAdmJud
    'Retorno: True, se a alteração foi realizada com sucesso, caso contrário, retorna False
    Public Function Altera(parObjProcessoAdmJud As clsProcessoAdmJudBLL) As Boolean

        Dim lpsSQL As String

        lpsSQL = "UPDATE ProcessoAdmJud"
        lpsSQL = lpsSQL & " SET tpInscricao = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.tpInscricao, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & " ,nrInscricao = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.nrInscricao, SULibrary.enuContainerDataType.Decimal)
        lpsSQL = lpsSQL & " ,tpProcesso = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.tpProcesso, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & " ,nrProcesso = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.nrProcesso, SULibrary.enuContainerDataType.TextoLivre)
        lpsSQL = lpsSQL & " ,indSusp = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.indSusp, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & " ,dtDecisao = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.dtDecisao, SULibrary.enuContainerDataType.DataHora)
        lpsSQL = lpsSQL & " ,indDeposito = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.indDeposito, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & " ,ufVara = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.ufVara, SULibrary.enuContainerDataType.TextoLivre)
        lpsSQL = lpsSQL & " ,codMunicipio = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.codMunicipio, SULibrary.enuContainerDataType.Inteiro)
        lpsSQL = lpsSQL & " ,idVara = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.idVara, SULibrary.enuContainerDataType.TextoLivre)
        lpsSQL = lpsSQL & " ,indAutoria = " & glfGenericoDAL.fugAjustaCampoSQL(parObjProcessoAdmJud.indAutoria, SULibrary.enuContainerDataType.Inteiro)
        ' Every column except id is overwritten from the object, so any field left unfilled on it
        ' replaces the stored value.
        lpsSQL = lpsSQL & " WHERE id = " & parObjProcessoAdmJud.Id

        If (Not supCreateRecordset(lpsSQL, 0, SULibrary.glbDatabase, SULibrary.glbDataBaseODBC, SULibrary.TipoRecordset.Comando, SULibrary.glbPlataforma)) = 0 Then

            'Retorna True, indicando que a alteração foi realizada com sucesso.
            Altera = True

        End If

    End Function
    '========================================================================================================================

    '========================================================================================================================
    'Descrição: Faz a exclusão de um registro no banco de dados com base nas propriedades do usuário de controle já preenchidas.
    'Parâmetro: parObjProcessoAdmJud- objeto de controle do ProcessoAdmJud
    'Retorno: True, se a exclusão foi realizada com sucesso, caso contrário, retorna False
    Public Function Exclui(parObjProcessoAdmJud As clsProcessoAdmJudBLL) As Boolean

        ' This deletes by id alone, with nothing else checked first.
        If (Not supCreateRecordset("DELETE FROM ProcessoAdmJud " & " WHERE id  = " & parObjProcessoAdmJud.Id, 0, SULibrary.glbDatabase, SULibrary.glbDataBaseODBC, SULibrary.TipoRecordset.Comando, SULibrary.glbPlataforma)) = 0 Then
            Exclui = True
        End If

    End Function
    '========================================================================================================================

End Class
