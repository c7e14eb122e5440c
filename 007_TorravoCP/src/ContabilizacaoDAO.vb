''' <summary>
''' Reads accounting movements of types 464 and 465 from the movement database. It either builds
''' Contabilizacao objects from each row or answers an existence query for an account paired with a
''' revenue nature.
''' </summary>
Friend Class ContabilizacaoDAO

    Public Sub New()

    End Sub

    Public Function ObterTodas() As Collection
        Dim strSQL As String
        Dim objSnapshot As DAORecordset

        strSQL = "             SELECT M.nrsequencia" &
                 "         , M.cdcontacontabil" &
                 "         , M.cdcontrapartida " &
                 "         , M.dtMovimento" &
                 "      FROM MOVIMENTO M " &
                 "     WHERE M.cdTipoMovimento in (464,465)"

        ' The rows are read only when supCreateRecordset's result converts to 0. Otherwise, or
        ' when there are no rows, execution reaches End Function and the caller gets Nothing
        ' instead of an empty Collection.
        If CDbl(supCreateRecordset(strSQL, Cmd_SQLTimeOut, glbDatabaseMvto, glbDatabaseMvtoODBC, RecordsetTypeEnum.dbOpenForwardOnly, glbPlataforma, objSnapshot)) = 0 Then
            If Not objSnapshot.EOF Then
                Dim ret As New Collection
                Dim objDado As Contabilizacao

                Do While Not objSnapshot.EOF
                    ' funMontarObjeto can return Nothing, and that Nothing is still added, so the
                    ' Collection may hold empty entries.
                    objDado = funMontarObjeto(objSnapshot)
                    ret.Add(objDado)
                    objSnapshot.MoveNext()
                Loop

                ' The VB Collection is 1-based, so the first movement is ret(1).
                Return ret
            End If
        End If
    End Function

    Public Function ContaContabilTemContabilizacaoPorNaturezaReceita(parcdContaContabil As Integer, parNaturezaReceitaID As Integer) As Boolean

        Dim strSQL As String

        ' TOP 1 1 only tests whether a row exists. The join matches both cdReceita and
        ' cdUnidadeGestora.
        strSQL = "SELECT TOP 1 1 FROM Movimento M" &
                 " INNER JOIN Receita R ON (M.cdReceita = R.cdReceita AND M.cdUnidadeGestora = R.cdUnidadeGestora)" &
                 " WHERE M.cdTipoMovimento IN (464,465)" &
                 "   AND M.cdContaContabil   = " & parcdContaContabil &
                 "   AND R.idNaturezaReceita = " & parNaturezaReceitaID

        ' The result comes straight from supExisteSQL, so True means at least one matching
        ' movement was found.
        Return supExisteSQL(strSQL, 512, glbDatabaseMvtoODBC)

    End Function
    Public Function ObterPorNaturezaReceita(parNaturezaReceitaId As Integer) As Collection
        Dim strSQL As String
        Dim objSnapshot As DAORecordset

        ' This join matches on cdreceita alone, without cdUnidadeGestora.
        strSQL = "              SELECT M.nrsequencia" &
                 "          , M.cdcontacontabil" &
                 "          , M.cdcontrapartida " &
                 "          , M.dtMovimento" &
                 "       FROM MOVIMENTO M " &
                 " INNER JOIN RECEITA R" &
                 "         ON M.cdreceita = R.cdreceita" &
                 "      WHERE M.cdTipoMovimento in (464,465)" &
                 "        AND R.idNaturezaReceita = " & parNaturezaReceitaId

        ' As in ObterTodas, a failed query or an empty result makes the function return Nothing.
        If CDbl(supCreateRecordset(strSQL, Cmd_SQLTimeOut, glbDatabaseMvto, glbDatabaseMvtoODBC, RecordsetTypeEnum.dbOpenForwardOnly, glbPlataforma, objSnapshot)) = 0 Then
            If Not objSnapshot.EOF Then
                Dim ret As New Collection
                Dim objDado As Contabilizacao

                Do While Not objSnapshot.EOF
                    objDado = funMontarObjeto(objSnapshot)
                    ret.Add(objDado)
                    objSnapshot.MoveNext()
                Loop

                Return ret
            End If
        End If
    End Function

    ''' <summary>
    ''' Both accounts must initialize from their codes with empty descriptions and an unspecified
    ''' balance nature. If either fails, the row yields Nothing.
    ''' </summary>
    Private Function funMontarObjeto(ByVal parSnapshot As DAORecordset) As Contabilizacao
        Dim objRet As Contabilizacao
        Dim objConta As New ContaContabil

        If Not objConta.Inicializar(parSnapshot("cdContaContabil").Value, "", "", "", False, enuTipoNaturezaSaldo.enuTNSNaoInformada) Then
            Return Nothing
        End If

        Dim objContra As New ContaContabil

        If Not objContra.Inicializar(parSnapshot("cdContrapartida").Value, "", "", "", False, enuTipoNaturezaSaldo.enuTNSNaoInformada) Then
            Return Nothing
        End If

        objRet = New Contabilizacao
        With objRet
            .ContaContabil = objConta
            .Contrapartida = objContra
            ' The Value fields are assigned through implicit conversion to Date and Integer.
            .DataMovimento = parSnapshot("dtMovimento").Value
            .nrSequencia = parSnapshot("nrSequencia").Value
        End With

        Return objRet
    End Function

End Class
