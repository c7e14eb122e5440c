''' <summary>
''' Rewrites the FD_FORMATADOCUMENTO rows for one document type from values written in code. Grava
''' starts a fresh list and calls, by name, the subclass method CarregaCamposFormataDocumentoN for
''' the requested type; that method adds rows through Insere. Grava then deletes the type's existing
''' rows and inserts one row per collected entry. Subclasses supply only the CarregaCampos methods,
''' while the SQL lives here.
''' </summary>
Public Class clsFormataDocumento_AS

    ''' <summary>
    ''' Created anew at the start of each Grava and filled only while that call runs.
    ''' </summary>
    Private _campos As List(Of Documento)

    ''' <summary>
    ''' Mirrors the table's columns except cdTipoDocumento, which Grava supplies for every row.
    ''' </summary>
    Private Class Documento
        Public ReadOnly Property nrDocumento As Int16
        Public ReadOnly Property nrSequencia As Int16
        Public ReadOnly Property dsDocumento As String
        Public ReadOnly Property nmSubDiretorio As String
        Public ReadOnly Property nmArquivoFisico As String
        Public ReadOnly Property inTipoFormatacao As Int16
        Public ReadOnly Property nrVersaoFormatador As String
        Public ReadOnly Property nrVersaoModeloPadrao As String
        Public ReadOnly Property dtAtualizacaoModeloPadrao As Date
        Public ReadOnly Property nrVersaoDocumento As Integer
        Public ReadOnly Property dsQuerysUtilizadas As String
        Public ReadOnly Property nrTotalCampos As Int16
        Public ReadOnly Property inPermiteCopia As Int16

        Public Sub New(nrDocumento As Int16, nrSequencia As Int16, dsDocumento As String, nmSubDiretorio As String, nmArquivoFisico As String, inTipoFormatacao As Int16, nrVersaoFormatador As String, nrVersaoModeloPadrao As String, dtAtualizacaoModeloPadrao As Date, nrVersaoDocumento As Integer, dsQuerysUtilizadas As String, nrTotalCampos As Int16, inPermiteCopia As Int16)
            Me.nrDocumento = nrDocumento
            Me.nrSequencia = nrSequencia
            Me.dsDocumento = dsDocumento
            Me.nmSubDiretorio = nmSubDiretorio
            Me.nmArquivoFisico = nmArquivoFisico
            Me.inTipoFormatacao = inTipoFormatacao
            Me.nrVersaoFormatador = nrVersaoFormatador
            Me.nrVersaoModeloPadrao = nrVersaoModeloPadrao
            Me.dtAtualizacaoModeloPadrao = dtAtualizacaoModeloPadrao
            Me.nrVersaoDocumento = nrVersaoDocumento
            Me.dsQuerysUtilizadas = dsQuerysUtilizadas
            Me.nrTotalCampos = nrTotalCampos
            Me.inPermiteCopia = inPermiteCopia
        End Sub
    End Class

    ''' <summary>
    ''' Appends one row; the order of calls gives the order of the inserts. It relies on Grava
    ''' having created _campos first.
    ''' </summary>
    Protected Sub Insere(nrDocumento As Int16, nrSequencia As Int16, dsDocumento As String, nmSubDiretorio As String, nmArquivoFisico As String, inTipoFormatacao As Int16, nrVersaoFormatador As String, nrVersaoModeloPadrao As String, dtAtualizacaoModeloPadrao As Date, nrVersaoDocumento As Integer, dsQuerysUtilizadas As String, nrTotalCampos As Int16, inPermiteCopia As Int16)
        _campos.Add(New Documento(nrDocumento, nrSequencia, dsDocumento, nmSubDiretorio, nmArquivoFisico, inTipoFormatacao, nrVersaoFormatador, nrVersaoModeloPadrao, dtAtualizacaoModeloPadrao, nrVersaoDocumento, dsQuerysUtilizadas, nrTotalCampos, inPermiteCopia))
    End Sub

    ''' <summary>
    ''' Takes the type code both to choose the loader method and as the cdTipoDocumento written into
    ''' every row.
    ''' </summary>
    Public Function Grava(cdTipoDocumento As Integer) As Boolean

        _campos = New List(Of Documento)

        ' The name is built from the code; 145 on a clsFormataDocumento_LC instance calls
        ' CarregaCamposFormataDocumento145. If no public method has that name, CallByName throws
        ' before the DELETE, so existing rows stay.
        CallByName(Me, "CarregaCamposFormataDocumento" & cdTipoDocumento, CallType.Method)

        ' Deleting first means a rerun replaces the rows rather than duplicating them. A loader
        ' that adds nothing leaves the type with no rows.
        clsSQL.RawExecuta(String.Format("DELETE FROM FD_FORMATADOCUMENTO WHERE cdTipoDocumento = {0}", cdTipoDocumento), Nothing)

        For Each objDocumento As Documento In Me._campos


            ' Each row is built and run as its own query, and Using disposes it after Execute.
            Using qs As clsQuery = clsQuery.NewRaw("")
                qs.Append("INSERT INTO FD_FORMATADOCUMENTO")
                qs.Append("     ( cdTipoDocumento")
                qs.Append("     , nrDocumento")
                qs.Append("     , nrSequencia")
                qs.Append("     , dsDocumento")
                qs.Append("     , nmSubDiretorio")
                qs.Append("     , nmArquivoFisico")
                qs.Append("     , inTipoFormatacao")
                qs.Append("     , nrVersaoFormatador")
                qs.Append("     , nrVersaoModeloPadrao")
                qs.Append("     , dtAtualizacaoModeloPadrao")
                qs.Append("     , nrVersaoDocumento")
                qs.Append("     , dsQuerysUtilizadas")
                qs.Append("     , nrTotalCampos")
                qs.Append("     , inPermiteCopia")
                qs.Append("     ) VALUES")
                qs.Append(String.Format("    ( {0}", cdTipoDocumento))
                qs.Append(String.Format("    , {0}", objDocumento.nrDocumento))
                qs.Append(String.Format("    , {0}", objDocumento.nrSequencia))
                ' Text values go through StringToSQL and the date through DataToSQL. Numeric
                ' values are formatted straight into the statement.
                qs.Append(String.Format("    , {0}", clsSQL.StringToSQL(objDocumento.dsDocumento, False)))
                qs.Append(String.Format("    , {0}", clsSQL.StringToSQL(objDocumento.nmSubDiretorio, False)))
                qs.Append(String.Format("    , {0}", clsSQL.StringToSQL(objDocumento.nmArquivoFisico, False)))
                qs.Append(String.Format("    , {0}", objDocumento.inTipoFormatacao))
                qs.Append(String.Format("    , {0}", clsSQL.StringToSQL(objDocumento.nrVersaoFormatador, False)))
                qs.Append(String.Format("    , {0}", clsSQL.StringToSQL(objDocumento.nrVersaoModeloPadrao, False)))
                qs.Append(String.Format("    , {0}", clsSQL.DataToSQL(objDocumento.dtAtualizacaoModeloPadrao)))
                qs.Append(String.Format("    , {0}", objDocumento.nrVersaoDocumento))
                qs.Append(String.Format("    , {0}", clsSQL.StringToSQL(objDocumento.dsQuerysUtilizadas, False)))
                qs.Append(String.Format("    , {0}", objDocumento.nrTotalCampos))
                qs.Append(String.Format("    , {0}", objDocumento.inPermiteCopia))
                qs.Append("     )")

                qs.Execute("")

            End Using

        Next

        ' Returns True whenever no exception escapes.
        Return True

    End Function

End Class
