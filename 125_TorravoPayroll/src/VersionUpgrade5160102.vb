' Upgrades the database to version 5160102: the company's state abbreviation chooses the trigger
' object, RS getting clsTriggerTCERS_Versao and any other value the default class, whose
' AtualizaVersao runs before the version number is recorded.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5160102
  Private locFactoryTriggerTCE As clsTriggerTCE_DB
  Private Sub FactoryTriggerTCE_Initialize()
    If RetornaSiglaUFEmpresa() = "RS" Then
      locFactoryTriggerTCE = New clsTriggerTCERS_Versao
    Else
      locFactoryTriggerTCE = New clsTriggerTCE_DBClass
    End If
  End Sub

  Private Function RetornaSiglaUFEmpresa() As String

    Dim rdoEmp As DAORecordset
    ' Returns Nothing when either query fails or finds no row, which selects the default trigger
    ' class.
    RetornaSiglaUFEmpresa = Nothing

    glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, rdoEmp) Then GoTo Fim

    If Not rdoEmp.EOF Then

      glbSQL = "SELECT * FROM UnidadeFederacao"
      glbSQL = glbSQL & " WHERE cdPais = " & rdoEmp("cdPais").Value
      glbSQL = glbSQL & " AND   cdUF =" & rdoEmp("cdUF").Value

      ' The result of this lookup arrives in glbSnapShot, not in a local recordset.
      If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then Exit Function
      If Not glbSnapShot.EOF Then
        RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value
      End If
      glbSnapShot.Close()
    End If
    rdoEmp.Close()
Fim:
  End Function

  Private Sub subTrataErro()

    VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
    VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & ErrorToString())
   
  End Sub

  Public Sub AtualizaVersao5160102()
    ' Any error jumps to an empty handler, so the upgrade ends silently without recording the
    ' version.
    On Error GoTo trata_erro
    FactoryTriggerTCE_Initialize()

    locFactoryTriggerTCE.AtualizaVersao()

    If supAtualizaVersao(5160102, 5160102) Then
      AtualizaVersaoEmpresa(5160102, 5160102)
    End If
    Exit Sub
    
trata_erro:
  End Sub
End Module
