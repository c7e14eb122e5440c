''' <summary>
''' Rewrites the FD_TIPODOCUMENTO rows of one document-type code from definitions held in code.
''' Grava resets the private list and invokes by name the subclass method whose suffix is that code;
''' the method appends entries through Insere. Grava then deletes the code's existing rows and
''' inserts one row for each collected entry.
''' </summary>
Public Class clsTipoDocumento_AS

  ''' <summary>
  ''' This is Nothing until the first Grava, so Insere must run from a loader that Grava invokes.
  ''' </summary>
  Private _campos As List(Of TipoDocumento)

#Region "Classe Interna"

  Private Class TipoDocumento

    Private _dsTipoDocumento As String
    Private _inNatureza As String
    Private _cdTipoDocumentoReduzido As Short
    Private _nrNivel As Short

    Public Sub New(ByVal dsTipoDocumento As String, ByVal inNatureza As String, ByVal cdTipoDocumentoReduzido As Short, ByVal nrNivel As Short)
      _dsTipoDocumento = dsTipoDocumento
      _inNatureza = inNatureza
      _cdTipoDocumentoReduzido = cdTipoDocumentoReduzido
      _nrNivel = nrNivel
    End Sub

    Public ReadOnly Property dsTipoDocumento As String
      Get
        Return _dsTipoDocumento
      End Get
    End Property

    Public ReadOnly Property inNatureza As String
      Get
        Return _inNatureza
      End Get
    End Property

    Public ReadOnly Property cdTipoDocumentoReduzido As Short
      Get
        Return _cdTipoDocumentoReduzido
      End Get
    End Property

    Public ReadOnly Property nrNivel As Short
      Get
        Return _nrNivel
      End Get
    End Property

  End Class

#End Region

#Region "Funções Auxiliares"

  Public Sub New()
  End Sub

  Protected Sub Insere(ByVal dsTipoDocumento As String, ByVal inNatureza As String, ByVal cdTipoDocumentoReduzido As Short, ByVal nrNivel As Short)
    _campos.Add(New TipoDocumento(dsTipoDocumento, inNatureza, cdTipoDocumentoReduzido, nrNivel))
  End Sub

  ''' <summary>
  ''' The code must match the method suffix exactly, leading zeros included: "017001" reaches
  ''' CarregaCamposTipoDocumento017001. An unknown suffix makes CallByName throw before the DELETE,
  ''' which leaves the table untouched.
  ''' </summary>
  Public Function Grava(ByVal cdTipoDocumento As String) As Boolean

    ' A fresh list on each call keeps entries from a previous code out of this one.
    _campos = New List(Of TipoDocumento)

    'Chama dinamicamente o método CarregaCampos
    CallByName(Me, "CarregaCamposTipoDocumento" & cdTipoDocumento, CallType.Method)

    'Limpa a tabela original
    clsSQL.RawExecuta(String.Format("DELETE FROM FD_TIPODOCUMENTO WHERE cdTipoDocumento = {0}", clsSQL.StringToSQL(cdTipoDocumento)))

    'Grava os campos
    For Each c As TipoDocumento In _campos
      Using sql As clsQuery = clsQuery.NewRaw()
        sql.Append("INSERT INTO FD_TIPODOCUMENTO")
        sql.Append("     ( cdTipoDocumento")
        sql.Append("     , dsTipoDocumento")
        sql.Append("     , inNatureza")
        sql.Append("     , cdTipoDocumentoReduzido")
        sql.Append("     , nrNivel")
        sql.Append("     ) VALUES")
        sql.Append(String.Format("    ( {0}", clsSQL.StringToSQL(cdTipoDocumento)))
        sql.Append(String.Format("    , {0}", clsSQL.StringToSQL(c.dsTipoDocumento)))
        sql.Append(String.Format("    , {0}", clsSQL.StringToSQL(c.inNatureza)))
        ' Both Short values are formatted straight into the statement; only the text columns pass
        ' through StringToSQL.
        sql.Append(String.Format("    , {0}", c.cdTipoDocumentoReduzido))
        sql.Append(String.Format("    , {0}", c.nrNivel))
        sql.Append("     )")

        sql.Execute()
      End Using
    Next

    ' Reached whenever nothing throws, so failures surface only as exceptions.
    Return True

  End Function

#End Region

End Class
