' Reads and writes CampoBaseDados rows keyed by cdCampo. Valores produces the values in CAMPOS
' order. Adicionar puts the code at the front to match the "cdCampo, CAMPOS" column list, while
' Atualizar appends the code at the end for the WHERE clause. Both statements derive their
' placeholders from these lists, so the values and columns stay aligned.
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Campos da base de dados que formam os leiautes dos arquivos de ordem bancária, na tabela
''' CampoBaseDados do PPA, um por código (cdCampo).
''' </summary>
Public Class CampoBaseDadosDao
    Implements ICampoBaseDadosDao

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Contains seventeen columns, and Valores must yield exactly seventeen values in the same
    ''' order, because the placeholders are positional.
    ''' </summary>
    Private Const CAMPOS As String = "dsCampo, nmBanco, nmTabela, nmCampo, tpCampo, nrTamanhoCampo, nrDecimaisCampo, inEnvio, inRetorno, inHeaderArquivo, inHeaderLote, inDetalhe, inSegmento, inTrailerLote, inTrailerArquivo, dtVigencia, idSituacao"

    ''' <summary>
    ''' Os valores de CAMPOS, na mesma ordem.
    ''' </summary>
    Private Shared Function Valores(parCampo As CampoBaseDados) As List(Of Object)
        With parCampo
            ' A Vigencia equal to Date.MinValue is sent as Nothing, so that column is stored as
            ' null.
            Return New List(Of Object) From {.Descricao, .Banco, .Tabela, .Campo, .Tipo, .Tamanho, .NumeroDecimais, .inEnvio, .inRetorno, .inHeaderArquivo,
                                             .inHeaderLote, .inDetalhe, .inSegmento, .inTrailerLote, .inTrailerArquivo,
                                             If(.Vigencia = Date.MinValue, Nothing, CObj(.Vigencia)), .idSituacao}
        End With
    End Function

    Public Function Obter(parCodigo As Short, parDataBasePPA As DAODatabase) As CampoBaseDados Implements ICampoBaseDadosDao.Obter

        ' FirstOrDefault returns Nothing when no row has the code, and the service above relies on
        ' that.
        Return supEnumeraSQLParametros(Of CampoBaseDados)("SELECT cdCampo, " & CAMPOS & " FROM CampoBaseDados WHERE cdCampo = ?", parDataBasePPA, parCodigo).FirstOrDefault()

    End Function

    Public Function Adicionar(parCampoBaseDados As CampoBaseDados, parDataBasePPA As DAODatabase) As Boolean Implements ICampoBaseDadosDao.Adicionar

        Dim valoresCampo = Valores(parCampoBaseDados)
        ' After this insert the list holds eighteen values, with the code first. The Select then
        ' generates eighteen "?" placeholders to match "cdCampo" plus the seventeen CAMPOS
        ' columns.
        valoresCampo.Insert(0, CShort(parCampoBaseDados.Codigo))
        Return supExecutaSQLParametros("INSERT INTO CampoBaseDados (cdCampo, " & CAMPOS & ") VALUES (" & String.Join(", ", valoresCampo.Select(Function(v) "?")) & ")",
                                       parDataBasePPA, valoresCampo.ToArray())

    End Function

    Public Function Atualizar(parCampoBaseDados As CampoBaseDados, parDataBasePPA As DAODatabase) As Boolean Implements ICampoBaseDadosDao.Atualizar

        Dim valoresCampo = Valores(parCampoBaseDados)
        valoresCampo.Add(CShort(parCampoBaseDados.Codigo))
        ' Splitting CAMPOS on commas and trimming each name yields "dsCampo = ?, …, idSituacao =
        ' ?". The code, appended last, fills the WHERE placeholder, so cdCampo itself is never
        ' updated.
        Return supExecutaSQLParametros("UPDATE CampoBaseDados SET " & String.Join(", ", CAMPOS.Split(","c).Select(Function(c) c.Trim() & " = ?")) & " WHERE cdCampo = ?",
                                       parDataBasePPA, valoresCampo.ToArray())

    End Function

End Class
