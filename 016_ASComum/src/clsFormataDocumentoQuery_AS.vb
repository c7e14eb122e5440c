''' <summary>
''' Rewrites the FD_FORMATADOCUMENTOQUERY rows of one document type. Grava starts an empty list and
''' uses late binding to call the subclass method named CarregaFormataDocumentoQuery plus the type
''' code. That method's Insere calls fill the list. Grava then deletes the type's rows and inserts
''' one row per entry. For example, Grava(17) on clsFormataDocumentoQuery_PP ends with the single
''' row 17, 1, 11, 0.
''' </summary>
Public Class clsFormataDocumentoQuery_AS

    ''' <summary>
    ''' Is Nothing until Grava runs, so calling Insere before any Grava throws
    ''' NullReferenceException.
    ''' </summary>
    Private _docQry As List(Of DocumentoQuery)

    Private Class DocumentoQuery
        Private _nrDocumento As Short
        Private _nrQuery As Short
        Private _inMultiplosRegistros As Short

        Public Sub New(nrDocumento As Short, nrQuery As Short, inMultiplosRegistros As Short)
            Me._nrDocumento = nrDocumento
            Me._nrQuery = nrQuery
            Me._inMultiplosRegistros = inMultiplosRegistros
        End Sub

        Public ReadOnly Property nrDocumento As Short
            Get
                Return _nrDocumento
            End Get
        End Property

        Public ReadOnly Property nrQuery As Short
            Get
                Return _nrQuery
            End Get
        End Property

        Public ReadOnly Property inMultiplosRegistros As Short
            Get
                Return _inMultiplosRegistros
            End Get
        End Property
    End Class

    Protected Sub Insere(nrDocumento As Short, nrQuery As Short, inMultiplosRegistros As Short)
        _docQry.Add(New DocumentoQuery(nrDocumento, nrQuery, inMultiplosRegistros))
    End Sub

    Public Function Grava(cdTipoDocumento As Short) As Boolean
        ' A new list on each call keeps entries from an earlier Grava out of this one.
        _docQry = New List(Of DocumentoQuery)

        ' If no method has this name, MissingMemberException is raised here, before the DELETE, so
        ' the stored rows stay unchanged.
        CallByName(Me, "CarregaFormataDocumentoQuery" & cdTipoDocumento, CallType.Method)

        clsSQL.RawExecuta(String.Format("DELETE FROM FD_FORMATADOCUMENTOQUERY WHERE cdTipoDocumento = {0}", cdTipoDocumento), Nothing)

        For Each docQry In _docQry
            Using qry As clsQuery = clsQuery.NewRaw("")
                qry.Append("INSERT INTO FD_FORMATADOCUMENTOQUERY")
                qry.Append("     ( cdTipoDocumento")
                qry.Append("     , nrDocumento")
                qry.Append("     , nrQuery")
                qry.Append("     , inMultiplosRegistros")
                qry.Append("     ) VALUES")
                qry.Append(String.Format(" ( {0}", cdTipoDocumento))
                qry.Append(String.Format(" , {0}", docQry.nrDocumento))
                qry.Append(String.Format(" , {0}", docQry.nrQuery))
                qry.Append(String.Format(" , {0}", docQry.inMultiplosRegistros))
                qry.Append("  )")

                qry.Execute("")
            End Using
        Next

        ' Grava has no Try block, so errors reach the caller, and every run that completes returns
        ' True.
        Return True

    End Function
End Class
