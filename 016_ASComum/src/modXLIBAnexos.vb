Imports System.IO
Imports SULibrary
Imports VBLibrary

Partial Public Module modXLIB

    ''' <summary>
    ''' Stores document parIndice of parDocumentos (its file endArquivo, description, format and
    ''' date) as attachment nrSequencia of the material in DocumentosAnexados, inside the caller's
    ''' transaction. False, with the reason shown, when the file cannot be read or the row written.
    ''' </summary>
    Public Function funDocGravaArquivoAnexo(ByVal parIndice As Integer, ByVal parcdMaterial As Integer, ByRef parDocumentos() As typDocumentos) As Boolean
        Dim documento = parDocumentos(parIndice)
        Dim conteudo As Byte()
        Try
            conteudo = File.ReadAllBytes(documento.endArquivo)
        Catch ex As Exception
            supSMsgBox("Não foi possível ler o arquivo " & documento.endArquivo & ": " & ex.Message, vbExclamation)
            Return False
        End Try
        Try
            Using cmd = glbDataBaseODBC.CreateCommand("INSERT INTO DocumentosAnexados (cdMaterial, nrSequencia, dsDocumento, cdTipoFormato, dtGravaDoc, sbdocumento) VALUES (?, ?, ?, ?, ?, ?)")
                For Each valor In New Object() {parcdMaterial, documento.nrSequencia, If(documento.dsDocumento, "").Trim(), documento.inTipoFormato,
                                                If(documento.dtGravaDoc = Date.MinValue, CObj(DBNull.Value), documento.dtGravaDoc), conteudo}
                    Dim p = cmd.CreateParameter()
                    p.Value = valor
                    cmd.Parameters.Add(p)
                Next
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            supSMsgBox("Não foi possível gravar o documento anexado: " & ex.Message, vbCritical)
            Return False
        End Try
        parDocumentos(parIndice).inCarregado = True
        parDocumentos(parIndice).inAlterado = False
        Return True
    End Function

End Module
