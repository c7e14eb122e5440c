' Reads single values from the Bairro table on the company ODBC database: a name from the country,
' state, municipality and neighbourhood codes, or a neighbourhood code from the first three codes
' and a name. Each lookup loads its query into the lazily created glfBairro container and reads
' the first row, if there is one. It then sets the container to Nothing, so the next call gets a
' fresh container from the property.
Option Strict Off
Option Explicit On
Imports SULibrary
Public Class clsBairroDAL
  Private glfBairro_lazy As clsContainer

  Private Property glfBairro As clsContainer
    Get
      If glfBairro_lazy Is Nothing Then
        glfBairro_lazy = New clsContainer
      End If
      Return glfBairro_lazy
    End Get
    Set(value As clsContainer)
      glfBairro_lazy = value
    End Set
  End Property

  Public Function ObtemNmBairro(cdPais As Short, cdUF As Short, cdMunicipio As Long, cdBairro As Short) As String
    Dim strSQL As String
    Dim strNmBairro As String

    strSQL = "SELECT nmBairro FROM Bairro WHERE cdPais = " & cdPais & " and cdUF = " & cdUF & " and cdMunicipio = " & cdMunicipio & " and cdbairro = " & cdBairro
    strNmBairro = ""

    ' When the load fails, the caller gets the empty string assigned above, the same value as when
    ' no row matches.
    If Not glfBairro.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
      glfBairro = Nothing
      ObtemNmBairro = strNmBairro
      Exit Function
    End If
    If Not glfBairro.EOF Then
      strNmBairro = glfBairro.FieldByName("nmBairro").AsString
    End If
    glfBairro = Nothing

    ObtemNmBairro = strNmBairro

  End Function

  Public Function ObtemCodigoBairro(cdPais As Short, cdUF As Short, cdMunicipio As Long, nmBairro As String) As Integer '#11983
    Dim strSQL As String
    Dim intcdBairro As Integer

    ' Single quotes in the name are doubled, so a name containing an apostrophe stays inside the
    ' SQL string literal.
    strSQL = "SELECT cdbairro FROM Bairro WHERE cdPais = " & cdPais & " and cdUF = " & cdUF & " and cdMunicipio = " & cdMunicipio & " and nmBairro = '" & Replace(nmBairro, "'", "''") & "'"
    intcdBairro = 0

    If Not glfBairro.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
      glfBairro = Nothing
      ' Leaving without assigning the result returns the Integer default 0, the same value as when
      ' no row matches.
      Exit Function
    End If
    If Not glfBairro.EOF Then
      intcdBairro = glfBairro.FieldByName("cdbairro").AsInteger
    End If
    glfBairro = Nothing

    ObtemCodigoBairro = intcdBairro

  End Function


End Class
