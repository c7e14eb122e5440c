' Rebuilds the LC database views for the running system version. It builds the PEDIDOEMPENHO view
' first, then reads the state code from Prefeitura. For state PR it also opens the MELVIREN ODBC
' database into the global glbDatabaseODBCIAPR before building the contract views. That connection
' is closed once the contract views are built.
Imports Torravo.Comum.modEnum
Imports Torravo.SU.modSUControles
Imports Torravo.Comum.modComum
Imports Torravo.GridPaginada
Imports Torravo.PainelProcesso
Imports SULibrary
Imports VBLibrary

Imports LC.Resources

Partial Public Module modLCLIB

    Public Sub sugRecriaViewsLC(Optional parnrVersao As Integer = 0)
        Dim rstAux As DAORecordset
        Dim rstCaminho As DAORecordset
        Dim nrVersao As Integer

        On Error GoTo TrataErro

        ' A positive argument overrides the version returned by supRetornaVersao.
        nrVersao = If(parnrVersao > 0, parnrVersao, supRetornaVersao())

        'LCs
        If (nrVersao >= 5160200) Then sugCriaDATAVIEW_PEDIDOEMPENHO(False, 0)


        'LCs - ESCSISTEMA.MDB
        glbSQL = "SELECT sgUF FROM Prefeitura"
        ' If the query fails or Prefeitura has no row, no contract views are built.
        If Not (supConsultaSQL(glbSQL, tpLCT, glbDataBaseODBC, rstAux)) OrElse rstAux.EOF Then Exit Sub

        If rstAux("sgUF").Value = "PR" Then 'define se o sistema é MELVIREN

            glbSQL = " SELECT DSVALOR FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoMELVIREN' "
            ' The path comes from the CaminhoMELVIREN key in PARAMETROSGERAIS.
            If Not (supCreateRecordset(glbSQL, tpLCT, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, rstCaminho)) Then Exit Sub

            If (Not rstCaminho.EOF) Then
                ' An empty parameter value skips the open but still builds the contract views.
                If (rstCaminho("dsValor").Value <> "") Then
                    ' On desktop the stored path is used; otherwise the application folder.
                    Dim caminho = If(supAmbienteDesktop, rstCaminho("dsValor").Value, supCaminhoAplicacao)
                    ' A backslash is added only when missing, e.g. "C:\MELVIREN" becomes
                    ' "C:\MELVIREN\MELVIREN.INI". If the open fails, the contract views are skipped.
                    If Not supAbreBancoDadosODBC(caminho + If(Right(caminho, 1) = "\", "", "\") + "MELVIREN.INI", "ODBC32", glbDatabaseODBCIAPR) Then Exit Sub
                End If
                rstCaminho.Close()
            End If

        End If
        '/LCs - ESCSISTEMA.MDB

        'LCs - CONTRATO.MDB
        sugCriaDATAVIEW_CONTRATO(rstAux("sgUF").Value, False)
        sugCriaDATAVIEW_CONTRATO_ITEM(rstAux("sgUF").Value, False)
        sugCriaDATAVIEW_DIVULGACAO_CONTRATO(rstAux("sgUF").Value, False)
        sugCriaDATAVIEW_TERMO_ADITIVO(rstAux("sgUF").Value, False)
        sugCriaDATAVIEW_TERMO_ADITIVO_ITEM(rstAux("sgUF").Value, False)
        sugCriaDATAVIEW_TERMOADITIVOXTIPOADITIVO(rstAux("sgUF").Value, False)
        sugCriaDATAVIEW_FISCAL_CONTRATO(rstAux("sgUF").Value, False)
        '/LCs - CONTRATO.MDB


        If glbDatabaseODBCIAPR IsNot Nothing Then
            glbDatabaseODBCIAPR.Close()
            glbDatabaseODBCIAPR = Nothing
        End If

        Exit Sub

TrataErro:
        ' Any runtime error shows a translated critical message and ends the routine.
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbOKOnly + vbCritical)
    End Sub

End Module
