' Rebuilds a set of fixed code-and-description lookup tables in the company database, with one
' private routine per table. Each routine follows the same pattern: it deletes every row of its
' table, then inserts a hard-coded list of rows one statement at a time. Each statement is built
' in the shared global glbSQL and passed to funExecutaSQLEx along with the value 128 and the
' company ODBC connection glbDatabaseEmpresaODBC. Every routine reassigns glbSQL before each call,
' so the routines rely on nothing the others leave behind and can run in any order. Any other code
' that changed glbSQL between an assignment and its call would change what gets executed.
Option Strict Off
Option Explicit On

Imports GP.Dao
Imports GP.Comum
Imports GP.Global
Imports VBLibrary.BancoDados
Imports SULibrary.modSULIB
Imports System.Data.Odbc

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

#Region "Métodos"
    ''' <summary>
    ''' Reloads the legal-text type list with eleven rows. Codes 1 to 10 are consecutive and the
    ''' last row jumps to 14. The numbers are the stored keys, not positions, so anything reading
    ''' cdTpTextoJuridico gets 14 for that entry, never 11.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoTextoJuridico()
        ' The delete must come before the inserts. If it ran after them, the table would end up
        ' empty. If it were removed, a second run would add every row again or clash with the
        ' codes already present.
        glbSQL = " DELETE FROM DORVOLIXTipoTextoJuridico"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Each insert is built in two parts, first the column list and then the values, with the
        ' accented descriptions written as SQL string literals. A description containing an
        ' apostrophe would need it doubled inside the quotes.
        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (1,'Decreto')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (2,'Portaria')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (3,'Resolução')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (4,'Edital')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (5,'Lei')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (6,'Convênio')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (7,'Medida Provisória')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (8,'Contrato')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (9,'Lei Autorizadora')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        glbSQL &= " values (10,'Outros')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoTextoJuridico (cdTpTextoJuridico,DsTpTextoJuridico)"
        ' No rows are written for codes 11 to 13. Any new type placed in that gap must not reuse
        ' 14.
        glbSQL &= " values (14,'Protocolo de Intenções')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the job-type list with five rows: codes 1 to 4 for specific kinds of post and 9 for
    ''' everything else, leaving 5 to 8 unused. The table is emptied first, so after a run it holds
    ''' exactly these codes and any row added elsewhere is gone.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTpCargo()
        glbSQL = " DELETE FROM DORVOLIXTpCargo "
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTpCargo (cdTpCargo,dsTpCargo)"
        glbSQL &= " values (1,'Cargo Efetivo')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTpCargo (cdTpCargo,dsTpCargo)"
        glbSQL &= " values (2,'Cargo Comissionado')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTpCargo (cdTpCargo,dsTpCargo)"
        glbSQL &= " values (3,'Emprego Público')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTpCargo (cdTpCargo,dsTpCargo)"
        glbSQL &= " values (4,'Contratação por Tempo Determinado')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTpCargo (cdTpCargo,dsTpCargo)"
        glbSQL &= " values (9,'Outros')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the three job-update actions, coded 1 to 3 in the order creation, change and
    ''' extinction. Because the whole table is deleted first, a code inserted by other means is lost
    ''' the next time this runs.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXAtualizacaoCargo()
        glbSQL = " DELETE FROM DORVOLIXAtualizacaoCargo "
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXAtualizacaoCargo (cdAtualizacaoCargo,DsAtualizacaoCargo)"
        glbSQL &= " values (1,'Criação')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXAtualizacaoCargo (cdAtualizacaoCargo,DsAtualizacaoCargo)"
        glbSQL &= " values (2,'Alteração')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXAtualizacaoCargo (cdAtualizacaoCargo,DsAtualizacaoCargo)"
        glbSQL &= " values (3,'Extinção')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the three staffing-board types, codes 1 to 3. Unlike most tables here, the key and
    ''' text columns are named tpQuadro and dsQuadro, so an insert copied from another routine needs
    ''' its column names changed.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoQuadro()
        glbSQL = " DELETE FROM DORVOLIXTipoQuadro"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoQuadro (tpQuadro,dsQuadro)"
        glbSQL &= " values (1,'Quadro Geral')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoQuadro (tpQuadro,dsQuadro)"
        glbSQL &= " values (2,'Quadro Específico')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoQuadro (tpQuadro,dsQuadro)"
        glbSQL &= " values (3,'Quadro Especial')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the thirteen nature-of-legal-text entries, with consecutive codes 1 to 13. Some
    ''' wording overlaps with DORVOLIXTipoTextoJuridico but the numbers differ: 'Contrato' is 8
    ''' there and 11 here, and 'Convênio' is 6 there and 12 here. A code from one table therefore
    ''' cannot be used to look up the other.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoNaturezaTextoJuridico()
        glbSQL = " DELETE FROM  DORVOLIXTipoNaturezaTextoJuridico"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (1,'PPA ou suas Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (2,'LDO ou suas Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (3,'LOA ou suas Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (4,'Lei Orgânica do Município ou Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (5,'Estatuto do Servidor Público ou Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (6,'Código Tributário Municipal ou Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (7,'Lei de Contratação Temporária(ACTs) ou Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (8,'Lei que Instituiu o Quadro de Pessoal ou Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (9,'Lei de Fixação de Subsídios dos Agentes Políticos ou Alterações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (10,'Edital de Licitição')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (11,'Contrato')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (12,'Convênio')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoNaturezaTextoJuridico (cdTipoNaturezaTextoJuridico,DsTipoNaturezaTextoJuridico)"
        glbSQL &= " values (13,'Edital de Concurso Público')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the leave-type list with codes 1 to 4 plus 9 for other reasons. This is the same 1
    ''' to 4 and 9 shape used by the job-type and separation-reason lists, so a new specific reason
    ''' fits in 5 to 8 without moving the catch-all.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoLicenca()
        glbSQL = " Delete from DORVOLIXTipoLicenca"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoLicenca (cdLicenca,dsLicenca)"
        glbSQL &= " values (1,'Freqüentar Cursos')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoLicenca (cdLicenca,dsLicenca)"
        glbSQL &= " values (2,'Sem Vencimentos')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoLicenca (cdLicenca,dsLicenca)"
        glbSQL &= " values (3,'Eletiva')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoLicenca (cdLicenca,dsLicenca)"
        glbSQL &= " values (4,'Por Convênio')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoLicenca (cdLicenca,dsLicenca)"
        glbSQL &= " values (9,'Outros Motivos')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the retirement-type list, the longest here at fifteen rows: consecutive codes 1 to
    ''' 14, then 99 as the catch-all. A new specific type can take any free number from 15 to 98
    ''' without disturbing either end.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoAposentadoria()
        glbSQL = " DELETE FROM DORVOLIXTipoAposentadoria"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Several descriptions below cite articles of constitutional amendments. They are stored
        ' only as text, and nothing in this routine checks or uses those references.
        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (1,'Voluntária Integral - Regra Permanente')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (2,'Voluntária por Idade Proporcional - Regra Permanente')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (3,'Invalidez Permanente - Integral')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (4,'Invalidez Permanente - Proporcional')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (5,'Compulsória')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (6,'Transferência para Reserva Remunerada')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (7,'Transferência ex offício')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (8,'Reforma por Incapacidade Física')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (9,'Voluntária - Regra Transição Art 6 da Emenda Constitucional 41')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (10,'Especial Professor - Regra Permanente')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (11,'Especial Professor - Regra Transição Art 6 da Emenda Constitucional 41')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (12,'Voluntária - Regra Transição Art 2 da Emenda Constitucional 41')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (13,'Voluntária - Regra Transição Art 8 da Emenda Constitucional 20')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (14,'Voluntária Proporcional - Regra de Transição Art 8 § 1º da Emenda Constitucional 20')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The catch-all is written last with code 99, not 15. Any lookup expecting the highest
        ' code to be 14 plus one will not find it.
        glbSQL = " INSERT INTO DORVOLIXTipoAposentadoria (cdTipoAposentadoria,dsTipoAposentadoria)"
        glbSQL &= " values (99,'Outros Tipos')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the five marital-status rows, codes 1 to 5. As in every routine here, all earlier
    ''' rows are removed before the inserts, so after a run the table holds exactly these five
    ''' codes.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXEstadoCivil()
        glbSQL = " DELETE from DORVOLIXEstadoCivil "
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL &= " values (1,'Solteiro')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL &= " values (2,'Casado')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL &= " values (3,'Viúvo')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL &= " values (4,'Desquitado')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXEstadoCivil (cdEstadoCivil,dsEstadoCivil)"
        glbSQL &= " values (5,'Divorciado')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Codes 1 to 4 are the specific reasons and 9 covers the rest. The separation type itself
    ''' is a separate list in DORVOLIXTipoDesligamento.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXMotivoDesligamento()
        ' Each reason row carries only a code and a description, with no column linking it to a
        ' row of DORVOLIXTipoDesligamento. Any pairing of a reason with a type is made by whatever
        ' reads both tables.
        glbSQL = " DELETE FROM DORVOLIXMotivoDesligamento "
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMotivoDesligamento (cdMotivoDesligamento,dsMotivoDesligamento)"
        glbSQL &= " values (1,'A Pedido')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMotivoDesligamento (cdMotivoDesligamento,dsMotivoDesligamento)"
        glbSQL &= " values (2,'Demissão sem Justa Causa')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMotivoDesligamento (cdMotivoDesligamento,dsMotivoDesligamento)"
        glbSQL &= " values (3,'Demissão por Justa Causa')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMotivoDesligamento (cdMotivoDesligamento,dsMotivoDesligamento)"
        ' This single row groups three abbreviations under code 4, so they cannot be told apart by
        ' code.
        glbSQL &= " values (4,'PDI, PDV ou PDVI')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMotivoDesligamento (cdMotivoDesligamento,dsMotivoDesligamento)"
        glbSQL &= " values (9,'Outros Motivos')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reloads the separation-type list, which holds only codes 3, 4 and 5. There are no rows for 1
    ''' or 2, so a lookup of those codes in this table finds nothing. Its numbering is independent
    ''' of the reason codes in DORVOLIXMotivoDesligamento; for example, code 4 means a different
    ''' thing in each table.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoDesligamento()
        glbSQL = " DELETE FROM DORVOLIXTipoDesligamento"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoDesligamento (cdTipoDesligamento,dsTipoDesligamento)"
        glbSQL &= " values (3,'Exoneração')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoDesligamento (cdTipoDesligamento,dsTipoDesligamento)"
        glbSQL &= " values (4,'Demissão')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXTipoDesligamento (cdTipoDesligamento,dsTipoDesligamento)"
        glbSQL &= " values (5,'Dispensa')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub


#End Region

#Region "Funções"

#End Region

End Class
