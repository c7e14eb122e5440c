' Adds eSocial contract-type items to eSocial_CampoItem inside one transaction and reports failure
' through a stored message. Atualiza opens the transaction, runs tpContr and commits. Each
' statement goes through zzzExecutaSql, which raises an error on failure; Atualiza's Catch records
' it in glfErro, rolls back and returns False, so callers then check TemErro or ObtemErro. Both
' steps check existing rows first, so a repeated run changes nothing already applied.
Imports SULibrary

Friend Class clseSocialPopula020500

    ''' <summary>
    ''' Starts empty and is written only when Atualiza fails.
    ''' </summary>
    Private glfErro As String

    '=============================================================================================================================
    Public Sub New()
        '=============================================================================================================================

        glfErro = ""

    End Sub
    '=============================================================================================================================
    Public Function TemErro() As Boolean
        '=============================================================================================================================

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If

    End Function
    '=============================================================================================================================
    Public Function ObtemErro() As String
        '=============================================================================================================================

        ObtemErro = glfErro

    End Function

    '=============================================================================================================================
    Public Function Atualiza() As Boolean
        '=============================================================================================================================
        Dim flgReturn As Boolean = True

        Try

            supBeginTrans()

            tpContr()

            supCommitTrans()

        Catch ex As Exception
            ' Err holds the raised error here, so its number and description form the stored
            ' message.
            glfErro = Err.Number & " Atualiza " & Err.Description

            supRollback()

            flgReturn = False
        End Try

        Return flgReturn
    End Function

    Private Sub tpContr()
        'Add novo tipos de Contração
        If Not supExisteSQL("select * from esocial_campoitem where id = 87002 and id_campo = 87000 and ds_item = 'Prazo determinado, definido em dias'", 0) Then
            ' The Where also requires the old text, so a row with any other description is left
            ' unchanged.
            zzzExecutaSql("Update eSocial_CampoItem set ds_item = 'Prazo determinado, definido em dias' Where id = 87002 and id_campo = 87000 and ds_item = 'Prazo determinado' ")
        End If

        If Not supExisteSQL("select * from esocial_campoitem where id = 87003 and id_campo = 87000", 0) Then
            ' Runs only when no row with id 87003 exists, which keeps repeated runs from
            ' duplicating it.
            zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (87003,87000, '3', 'Prazo determinado, vinculado à ocorrência de um fato','', '3')")
        End If

    End Sub

    Private Sub zzzExecutaSql(parSQL As String)
        ' A False result becomes an error so Atualiza rolls the whole transaction back.
        If Not supExecutaSQL(parSQL, 128) Then
            zzzThrowErr()
        End If
    End Sub

    Private Sub zzzExecutaSqlEmpresa(parSQL As String)
        ' Same as zzzExecutaSql, but runs against the glbDatabaseEmpresaODBC connection.
        If Not supExecutaSQL(parSQL, 0, glbDatabaseEmpresaODBC) Then
            zzzThrowErr()
        End If
    End Sub
    Private Sub zzzThrowErr()
        ' Atualiza later copies this shared ODBC message into glfErro.
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub
End Class
