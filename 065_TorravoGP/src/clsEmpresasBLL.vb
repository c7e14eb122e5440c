' Business layer over clsEmpresasDAL that forwards reads, writes and bulk deletes. It keeps the
' loaded company rows in glfDados and exposes the current row's fields as properties. On failure
' it copies the DAL's message into glfErro for TemErro and ObtemErro.
Imports SULibrary

Public Class clsEmpresasBLL

  Private glfEmpresasDAL As New clsEmpresasDAL
  Public glfDados As clsContainer
  Public glfDadosAntes As New clsContainer
  ''' <summary>
  ''' Only ever assigned a DAL message, never reset in this class, so TemErro stays True after a
  ''' later successful call.
  ''' </summary>
  Private glfErro As String = ""

  Public Function TemErro() As Boolean
    If glfErro <> "" Then
      TemErro = True
    Else
      TemErro = False
    End If
  End Function

  Public Function ObtemErro() As String
    ObtemErro = glfErro
  End Function

  Public Property Dados() As clsContainer
    Get
      Return glfDados
    End Get
    Set(value As clsContainer)
      glfDados = value
    End Set
  End Property

  ''' <summary>
  ''' Needs glfDados loaded by a successful Obtem or assigned through Dados. A failed DAL Obtem can
  ''' leave it Nothing.
  ''' </summary>
  Public Property CdEmpresa() As Short
    Get
      Return glfDados.FieldByName("CdEmpresa").AsInteger
    End Get
    Set(value As Short)
      glfDados.FieldByName("CdEmpresa").AsInteger = value
    End Set
  End Property

  Public Property NaEmpresa() As String
    Get
      Return glfDados.FieldByName("NaEmpresa").AsString
    End Get
    Set(value As String)
      glfDados.FieldByName("NaEmpresa").AsString = value
    End Set
  End Property

  Public Property NmEmpresa() As String
    Get
      Return glfDados.FieldByName("NmEmpresa").AsString
    End Get
    Set(value As String)
      glfDados.FieldByName("NmEmpresa").AsString = value
    End Set
  End Property

  ''' <summary>
  ''' Count of rows the DAL removed for lack of permission during its last Obtem.
  ''' </summary>
  Public ReadOnly Property QtdEmpresasNegadas() As Short
    Get
      QtdEmpresasNegadas = glfEmpresasDAL.QtdEmpresasNegadas
    End Get
  End Property

  Public Function Obtem(ByVal parCdEmpresa As Short, ByVal parValidaPermissao As Boolean) As Boolean
    Obtem = False
    ' glfDados is replaced even on failure, with whatever the DAL returned.
    glfDados = glfEmpresasDAL.Obtem(parCdEmpresa, parValidaPermissao)
    If glfEmpresasDAL.TemErro Then
      glfErro = glfEmpresasDAL.ObtemErro
      Obtem = False
    Else
      Obtem = True
    End If
  End Function

  Public Function Grava(ByVal parMenu As String) As Boolean
    ' Persists only the CdEmpresa values of glfDados, since the DAL writes that column alone.
    If Not glfEmpresasDAL.Grava(glfDados) Then
      glfErro = glfEmpresasDAL.ObtemErro()
      Grava = False
    Else
      Grava = True
    End If
  End Function

  Public Function ExcluiTodas(ByVal parMenu As String) As Boolean
    ExcluiTodas = False
    If Not glfEmpresasDAL.ExcluiTodas Then
      glfErro = glfEmpresasDAL.ObtemErro()
      ExcluiTodas = False
    Else
      ExcluiTodas = True
    End If
  End Function
End Class
