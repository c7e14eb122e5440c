' Brings the company database's CARGOSALARIOFAIXA table to a shape whose primary key includes an
' identity column nrId. AtualizarBaseEmpresa runs the only step, and AtualizarGPG does nothing. A
' missing table is created with nrId already in its key. An existing table that has a primary key
' but no nrId gets the column, and then its key is rebuilt under the same name, with the name read
' by ObterPK_CargoSalarioFaixa. Every statement is built in the shared glbSQL buffer and run
' against glbDatabaseEmpresaODBC.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Class CargoSalarioFaixaNrIdUpdate
    Inherits clsVersaoBase
    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call CargoSalarioFaixaCriaCampo_nrId()
    End Sub

    Private Sub CargoSalarioFaixaCriaCampo_nrId()
        Dim locPrimaryKey As String

        ' With empty column and index arguments the check is on the table itself, and a False
        ' result leads to creating it.
        If Not (AuditaBaseDados_AuditaDB("GP", "CARGOSALARIOFAIXA", "", "", 0)) Then
            ' #Tabela não existe
            glbSQL = "CREATE TABLE CARGOSALARIOFAIXA (" + vbNewLine
            glbSQL += " cdCargo              [INT]         NOT NULL," + vbNewLine
            glbSQL += " dsNivelCargo         [VARCHAR](50) NULL," + vbNewLine
            glbSQL += " nrNivelCargo         [SMALLINT]    NOT NULL," + vbNewLine
            glbSQL += " nrSequenciaFaixa     [SMALLINT]    NOT NULL," + vbNewLine
            glbSQL += " cdEstruturaSalarial  [INT]         NOT NULL," + vbNewLine
            glbSQL += " cdGrupoFaixaSalarial [INT]         NOT NULL," & vbNewLine
            glbSQL += " nrId                 [INT]         NOT NULL IDENTITY(1,1)," & vbNewLine
            glbSQL += " CONSTRAINT Idx017_PrimaryKey PRIMARY KEY (cdCargo, nrId, nrNivelCargo, nrSequenciaFaixa, cdEstruturaSalarial, cdGrupoFaixaSalarial)" & vbNewLine
            glbSQL += ")" & vbNewLine

            ' If the CREATE fails, the error goes to subTrataErro and the sub stops.
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then Call subTrataErro() : Exit Sub
        Else
            locPrimaryKey = ObterPK_CargoSalarioFaixa()

            ' A table without a primary key, or one that already has nrId, is left unchanged, so a
            ' rerun does nothing.
            If locPrimaryKey <> String.Empty AndAlso Not AuditaBaseDados_AuditaDB("GP", "CARGOSALARIOFAIXA", "nrId", "", 0) Then
                glbSQL = "ALTER TABLE dbo.CARGOSALARIOFAIXA" & vbNewLine
                glbSQL += "ADD nrId INT NOT NULL IDENTITY(1,1)" & vbNewLine
                Call funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC)

                ' nrId is added before the key is touched because the new key lists it, and the
                ' old key is dropped first so its name can be reused.
                glbSQL = "ALTER TABLE dbo.CARGOSALARIOFAIXA" & vbNewLine
                glbSQL = glbSQL & $"DROP CONSTRAINT {locPrimaryKey}" & vbNewLine
                Call funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC)

                glbSQL = "ALTER TABLE dbo.CARGOSALARIOFAIXA" & vbNewLine
                glbSQL = glbSQL & $" ADD CONSTRAINT {locPrimaryKey}" & vbNewLine
                ' Here nrId is the last key column, while the create branch puts it second; both
                ' keys hold the same six columns.
                glbSQL = glbSQL & " PRIMARY KEY (cdCargo, nrNivelCargo, nrSequenciaFaixa, cdEstruturaSalarial, cdGrupoFaixaSalarial, nrId)" & vbNewLine
                Call funExecutaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the primary-key constraint name from sys.key_constraints and returns it trimmed, or an
    ''' empty string when the table has no primary key. The Finally block closes the recordset on
    ''' both paths.
    ''' </summary>
    Private Function ObterPK_CargoSalarioFaixa() As String
        Dim rs As DAORecordset
        Dim locSQL As String = "SELECT [Name] " &
                               "FROM sys.key_constraints " &
                               "WHERE type = 'PK' " &
                               "AND parent_object_id = OBJECT_ID('CARGOSALARIOFAIXA')"
        Try
            Call funConsultaSQLEx(locSQL, 512, glbDatabaseEmpresaODBC, rs)

            If Not rs.EOF Then
                ObterPK_CargoSalarioFaixa = CStr(rs("Name").Value).ToString().Trim()
            Else
                ObterPK_CargoSalarioFaixa = String.Empty
            End If
        Finally
            rs.FecharRecordSet()
        End Try
    End Function

End Class
