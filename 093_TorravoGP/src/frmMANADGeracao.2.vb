Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmMANADGeracao
    Inherits frmBase

    ''' <summary>
    ''' Reads the four settings in sequence. Each later query runs only if the previous one
    ''' succeeded; if one fails, the fields after it keep the values from any earlier call.
    ''' </summary>
    Private Sub BuscaInstalacao()
    '-------------------------------------------
        '|   Essa Function é usada buscar as instalacoes os e armazenar em um RECORDSET   |
    '-------------------------------------------

        '-> Zera Variaveis
        locTransita13Folha = False


        '-> Monta o SQL
        glbSQL = "Select * from Instalacao13Salario "
        '-> Executa a SQL
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adUseClient, glbPlataforma)) = 0 Then
            '-> Se o recordset nao estiver vazio
            If Not glbSnapShot.EOF Then
                locTransita13Folha = Not glbSnapShot("inNaoTransita13Folha").Value
            End If

            ' glbSnapShot is shared by every query, so it is closed before the next query reuses
            ' it.
            glbSnapShot.Close()

            LocNaoTransitaRescisao = False
            '-> Monta o SQL
            glbSQL = "Select * from InstalacaoRescisao "
            '-> Executa a SQL
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adUseClient, glbPlataforma)) = 0 Then
                '-> Se o recordset nao estiver vazio
                If Not glbSnapShot.EOF Then
                    LocNaoTransitaRescisao = glbSnapShot("inNaoTransitaRescFolha").Value
                End If
                glbSnapShot.Close()
                LocNaoTransitaComplementarFolha = False

                glbSQL = "Select * from InstalacaoFolha "
                '-> Executa a SQL
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adUseClient, glbPlataforma)) = 0 Then
                    '-> Se o recordset nao estiver vazio
                    If Not glbSnapShot.EOF Then
                        LocNaoTransitaComplementarFolha = glbSnapShot("inNaoTransitaComplementar").Value
                    End If
                    glbSnapShot.Close()

                    '-> DEFINIÇÃO DO LocFeriasPagaJuntoFolha
                    LocFeriasPagaJuntoFolha = ""

                    glbSQL = "Select * from InstalacaoFerias "
                    '-> Executa a SQL
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adUseClient, glbPlataforma)) = 0 Then
                        '-> Se o recordset nao estiver vazio
                        If Not glbSnapShot.EOF Then
                            LocFeriasPagaJuntoFolha = glbSnapShot("InPagtoFolha").Value
                        End If
                        glbSnapShot.Close()
                    End If
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Refreshes only the 13th-salary flag. The other three fields are left as they are.
    ''' </summary>
    Private Sub BuscaInstalacao13()
    '-------------------------------------------
        '|   Essa Function é usada buscar as instalacoes os e armazenar em um RECORDSET   |
    '-------------------------------------------

        '-> Zera Variaveis
        locTransita13Folha = False

        '-> Monta o SQL
        glbSQL = "Select * from Instalacao13Salario "
        '-> Executa a SQL
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adUseClient, glbPlataforma)) = 0 Then
            '-> Se o recordset nao estiver vazio
            If Not glbSnapShot.EOF Then
                locTransita13Folha = Not glbSnapShot("inNaoTransita13Folha").Value
                glbSnapShot.Close()
            End If
        End If
    End Sub
End Class
