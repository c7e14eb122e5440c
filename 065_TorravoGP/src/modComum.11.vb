' Rebuilds a fixed set of SQL Server stored procedures by writing their T-SQL text into the shared
' glbSQL buffer and running it through the ODBC connections. Nearly all of them go to the company
' database through glbDatabaseEmpresaODBC; sp_BuscaErroFichaFinanceira goes to the database behind
' glbDataBaseODBC. Each procedure goes through the same steps: count its sysobjects row with
' supCreateRecordset, which leaves the result in glbSnapShot, drop it if that count is above zero,
' then execute the CREATE batch. An empty argument first drops every procedure whose name starts
' with sp_LeituraFichaCC or sp_Work and then rebuilds them all. A procedure name rebuilds only the
' matching conditional block, plus the last four procedures, which are rebuilt on every call.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.Extensoes
Imports GP.Calculo
Imports System
Imports GP.Global
Imports <xmlns:VB="http://schemas.microsoft.com/vb/2003/core">
Imports System.Runtime.InteropServices
Imports VBLibrary.VB6.VB6Lib
Imports VBLibrary.VB6
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.GP.Utils

Partial Public Module modComum

    ''' <summary>
    ''' PStored_Procedure picks what is rebuilt. An empty string runs both prefix-drop passes and
    ''' every conditional block. A name such as "sp_BuscaValorFicha" runs only the block whose name
    ''' matches exactly, because each test is a plain equality. The unconditional tail of the method
    ''' still recreates sp_TMPSELECAOMATRICULAQUEBRA, sp_Lotacao, sp_InsereBaseEncargos and
    ''' sp_InsertFiltroResultado whatever is passed. A name matching no block therefore rebuilds
    ''' only those four.
    ''' </summary>
    Public Sub Cria_Stored_Procedure_SQLserver(Optional PStored_Procedure As Object = "")
        ' LinhaSQL holds exactly the two characters CR and LF. It is placed between the fragments
        ' of most generated procedures so the server receives real line breaks. This matters in
        ' sp_BuscaErroFichaFinanceira, whose text contains T-SQL "--" comments: without a break
        ' after each one, everything up to the next line break would be commented out and the
        ' procedure body would change.
        Dim LinhaSQL As New VB6FixedString(2)
        LinhaSQL.Value = vbCrLf

        ' With Resume Next, a failing Execute (for example a CREATE the server rejects) does not
        ' stop the method, and the next block still runs. The only early exits are the explicit
        ' Exit Sub calls taken when supCreateRecordset reports failure, and those skip every later
        ' procedure.
        On Error Resume Next

        If PStored_Procedure = "" Then

            'Retira stored_procedure sp_LeituraFichaCC
            glbSQL = "Select * from  sysobjects"
            ' The substring length of 17 is exactly the length of the prefix sp_LeituraFichaCC, so
            ' every category-0 object whose name begins with that prefix is selected, however long
            ' its full name is. The query does not filter on object type.
            glbSQL = glbSQL & " Where category=0 and  substring(name,1,17) ='sp_LeituraFichaCC'"

            ' The result rows are read through glbSnapShot right after this call, so
            ' supCreateRecordset is expected to leave its recordset there. A forward-only
            ' recordset is enough because the loop only moves forward once.
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' Each selected row becomes its own DROP PROCEDURE statement built from the row's Name
            ' column. An empty result leaves EOF true at once, and nothing is dropped.
            Do While Not glbSnapShot.EOF

                glbSQL = "Drop Procedure " & glbSnapShot![Name].Value

                ' Drops run one at a time on the company connection while the recordset is still
                ' open on it. A drop that fails is skipped silently under Resume Next, and the
                ' loop moves to the next name.
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        ' This is the second prefix pass, run only for an empty argument. The length 7 matches the
        ' prefix sp_Work, so every category-0 object named sp_Work followed by anything is dropped
        ' the same way as above.
        If PStored_Procedure = "" Then
            glbSQL = "Select * from  sysobjects"
            glbSQL = glbSQL & " Where category=0 and  substring(name,1,7) ='sp_Work'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then Exit Sub

            Do While Not glbSnapShot.EOF

                glbSQL = "Drop Procedure " & glbSnapShot![Name].Value

                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        ' Each conditional block from here on runs when the argument names its procedure exactly
        ' or is empty. The checks are case-sensitive VB string comparisons, so the caller must use
        ' the casing written in each test.
        If PStored_Procedure = "sp_InsereFichaFinanceira" Or PStored_Procedure = "" Then

            ' The count query always returns a single row whose numero column is 0 when no object
            ' with that exact name and category 0 exists. That makes the check below safe even
            ' when the procedure is absent.
            glbSQL = "Select count(*) as numero from sysobjects "
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='sp_InsereFichaFinanceira'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' CREATE PROCEDURE fails if the name is already taken, so an existing copy is dropped
            ' first. Without this drop, an edited body would never reach the server and the old
            ' version would stay in place.
            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure sp_InsereFichaFinanceira"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            ' SQL Server requires CREATE PROCEDURE to be the first statement of its batch. That is
            ' why the whole definition is built as one string and sent by a single Execute. The 21
            ' parameters map one-to-one onto the FichaFinanceira columns listed below.
            glbSQL = "CREATE PROCEDURE dbo.sp_InsereFichaFinanceira"
            glbSQL = glbSQL & LinhaSQL.Value & " @CdMatricula        INT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @sqContrato         Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtCompetencia      Datetime,"
            glbSQL = glbSQL & LinhaSQL.Value & " @tpCalculo          Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @sqHabilitacao      Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @cdVerba            Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inRetificacao      Varchar (1),"
            glbSQL = glbSQL & LinhaSQL.Value & " @InHabilitadoMovto  Varchar (1),"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtPagamento        DateTime,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlComplemento      Varchar (8),"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlBaseCalculo      Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlIntegral         Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMensal           Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlAuxiliar         Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtIntegral         Money,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtMensal           Money,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inGerado           Varchar (1),"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasIntegral    Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasMensal      Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMedia            Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @MemoriaCalculo     VARCHAR(8000)"
            ' The isolation level set inside a procedure lasts only for that call. Each insert
            ' through this procedure therefore runs under SERIALIZABLE, whatever level the
            ' connection was using.
            glbSQL = glbSQL & LinhaSQL.Value & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            ' The column list and the VALUES list must stay in the same order and have the same
            ' count, 21 each. Adding a column means editing the parameter list, the column list
            ' and the VALUES list together.
            glbSQL = glbSQL & LinhaSQL.Value & " INSERT INTO FichaFinanceira ("
            glbSQL = glbSQL & LinhaSQL.Value & " CdMatricula,"
            glbSQL = glbSQL & LinhaSQL.Value & " SqContrato,"
            glbSQL = glbSQL & LinhaSQL.Value & " dtCompetencia,"
            glbSQL = glbSQL & LinhaSQL.Value & " tpCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " sqHabilitacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " CdVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & " inRetificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " inHabilitadoMovto,"
            glbSQL = glbSQL & LinhaSQL.Value & " dtPagamento,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlComplemento,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlBaseCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlAuxiliar,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " InGerado,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtHorasIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtHorasMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlMedia,"
            glbSQL = glbSQL & LinhaSQL.Value & " MemoriaCalculo"
            glbSQL = glbSQL & LinhaSQL.Value & " ) VALUES ("
            glbSQL = glbSQL & LinhaSQL.Value & " @CdMatricula,"
            glbSQL = glbSQL & LinhaSQL.Value & " @SqContrato,"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtCompetencia,"
            glbSQL = glbSQL & LinhaSQL.Value & " @tpCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " @sqHabilitacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " @CdVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inRetificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inHabilitadoMovto,"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtPagamento,"
            glbSQL = glbSQL & LinhaSQL.Value & " @VlComplemento,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlBaseCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlAuxiliar,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " @InGerado,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMedia,"
            glbSQL = glbSQL & LinhaSQL.Value & " @MemoriaCalculo)"

            ' This sends the CREATE on the company connection. If it fails, the error is ignored
            ' and the procedure stays missing, because the old copy was already dropped above.
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        End If

        'Inclui nova Stored Procedure Ficha Financeira
        '---------------------------------------------
        If PStored_Procedure = "sp_InsereFichaFinanceiraCalculo" Or PStored_Procedure = "" Then
            ' This block builds the same insert as sp_InsereFichaFinanceira but targets
            ' FichaFinanceiraCalculo. It shares the first 20 parameters and differs only in the
            ' last one.
            glbSQL = "Select count(*) as numero from sysobjects "
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='sp_InsereFichaFinanceiraCalculo'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure sp_InsereFichaFinanceiraCalculo"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            glbSQL = "CREATE PROCEDURE dbo.sp_InsereFichaFinanceiraCalculo"
            glbSQL = glbSQL & LinhaSQL.Value & " @CdMatricula        INT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @sqContrato         Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtCompetencia      Datetime,"
            glbSQL = glbSQL & LinhaSQL.Value & " @tpCalculo          Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @sqHabilitacao      Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @cdVerba            Smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inRetificacao      Varchar (1),"
            glbSQL = glbSQL & LinhaSQL.Value & " @InHabilitadoMovto  Varchar (1),"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtPagamento        DateTime,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlComplemento      Varchar (8),"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlBaseCalculo      Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlIntegral         Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMensal           Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlAuxiliar         Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtIntegral         Money,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtMensal           Money,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inGerado           Varchar (1),"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasIntegral    Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasMensal      Float,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMedia            Float,"
            ' IdCalculoRetroFuncionario takes the place of MemoriaCalculo as the 21st parameter
            ' and column. FichaFinanceiraCalculo gets no calculation memo through this procedure.
            glbSQL = glbSQL & LinhaSQL.Value & " @IdCalculoRetroFuncionario Integer"
            glbSQL = glbSQL & LinhaSQL.Value & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            glbSQL = glbSQL & LinhaSQL.Value & " INSERT INTO FichaFinanceiraCalculo ("
            glbSQL = glbSQL & LinhaSQL.Value & " CdMatricula,"
            glbSQL = glbSQL & LinhaSQL.Value & " SqContrato,"
            glbSQL = glbSQL & LinhaSQL.Value & " dtCompetencia,"
            glbSQL = glbSQL & LinhaSQL.Value & " tpCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " sqHabilitacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " CdVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & " inRetificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " inHabilitadoMovto,"
            glbSQL = glbSQL & LinhaSQL.Value & " dtPagamento,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlComplemento,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlBaseCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlAuxiliar,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " InGerado,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtHorasIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " qtHorasMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " vlMedia, "
            glbSQL = glbSQL & LinhaSQL.Value & " IdCalculoRetroFuncionario "
            glbSQL = glbSQL & LinhaSQL.Value & " ) VALUES ("
            glbSQL = glbSQL & LinhaSQL.Value & " @CdMatricula,"
            glbSQL = glbSQL & LinhaSQL.Value & " @SqContrato,"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtCompetencia,"
            glbSQL = glbSQL & LinhaSQL.Value & " @tpCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " @sqHabilitacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " @CdVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inRetificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & " @inHabilitadoMovto,"
            glbSQL = glbSQL & LinhaSQL.Value & " @dtPagamento,"
            glbSQL = glbSQL & LinhaSQL.Value & " @VlComplemento,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlBaseCalculo,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlAuxiliar,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " @InGerado,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasIntegral,"
            glbSQL = glbSQL & LinhaSQL.Value & " @qtHorasMensal,"
            glbSQL = glbSQL & LinhaSQL.Value & " @vlMedia,"
            glbSQL = glbSQL & LinhaSQL.Value & " @IdCalculoRetroFuncionario)"

            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        End If

        ' sp_BuscaValorFicha returns the value, quantity and hour columns of a payroll record for
        ' one contract, calculation type, sequence, verba and rectification flag. Which table it
        ' reads and how it matches the competence date depend on its parameters.
        If PStored_Procedure = "sp_BuscaValorFicha" Or PStored_Procedure = "" Then
            glbSQL = "Select count(*) as numero From sysobjects"
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='sp_BuscaValorFicha'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure sp_BuscaValorFicha"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            ' All eight parameters are inputs. @parinTabela only chooses the source table, and the
            ' other seven form the filter.
            glbSQL = "CREATE PROCEDURE dbo.sp_BuscaValorFicha"
            glbSQL = glbSQL & LinhaSQL.Value & " @parinTabela       CHAR(1),"
            glbSQL = glbSQL & LinhaSQL.Value & " @parcdMatricula    INT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parsqContrato     SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @pardtCompetencia  DATETIME,"
            glbSQL = glbSQL & LinhaSQL.Value & " @partpCalculo      SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parsqHabilitacao  SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parcdVerba        INT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parinRetificacao  CHAR(1)"
            glbSQL = glbSQL & LinhaSQL.Value & " AS"
            ' For the four verba codes listed here, the competence date is matched only by year
            ' and a single row is returned. Every other verba falls to the outer Else, which
            ' matches the exact date and may return several rows.
            glbSQL = glbSQL & LinhaSQL.Value & " If @parcdVerba = 1136 Or @parcdVerba = 1137 Or @parcdVerba = 1138 Or @parcdVerba = 1139"
            ' 'N' reads FichaFinanceira, and any other value reads FichaFinanceiraWork. A caller
            ' passing, say, lowercase 'n' would read the Work table if the server collation is
            ' case-sensitive.
            glbSQL = glbSQL & LinhaSQL.Value & "    If @parinTabela = 'N'"
            glbSQL = glbSQL & LinhaSQL.Value & "       SELECT top 1 vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral From FichaFinanceira"
            glbSQL = glbSQL & LinhaSQL.Value & "         WHERE (cdMatricula = @parcdMatricula"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND sqContrato = @parsqContrato)"
            ' The year comparison matches every competence in the same calendar year as
            ' @pardtCompetencia. A record from any month of that year qualifies for these four
            ' verbas.
            glbSQL = glbSQL & LinhaSQL.Value & "         AND year(dtCompetencia) = year(@pardtCompetencia)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND (tpCalculo = @partpCalculo and sqHabilitacao = @parsqHabilitacao)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND cdVerba = @parcdVerba"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND inRetificacao = @parinRetificacao"
            ' The ascending order on vlMensal together with top 1 means the row with the smallest
            ' vlMensal among that year's matches is returned. For matches with vlMensal 300, 120
            ' and 450, the row with 120 comes back.
            glbSQL = glbSQL & LinhaSQL.Value & "         order by vlMensal"
            glbSQL = glbSQL & LinhaSQL.Value & "    Else"
            glbSQL = glbSQL & LinhaSQL.Value & "       SELECT top 1 vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral From FichaFinanceiraWork"
            glbSQL = glbSQL & LinhaSQL.Value & "         WHERE (cdMatricula = @parcdMatricula"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND sqContrato = @parsqContrato)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND year(dtCompetencia) = year(@pardtCompetencia)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND (tpCalculo = @partpCalculo and sqHabilitacao = @parsqHabilitacao)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND cdVerba = @parcdVerba"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND inRetificacao = @parinRetificacao"
            glbSQL = glbSQL & LinhaSQL.Value & "         order by vlMensal"
            ' In this branch no TOP and no ORDER BY are applied. The caller gets every row
            ' matching the exact competence date and the other filters, in no guaranteed order.
            glbSQL = glbSQL & LinhaSQL.Value & " Else"
            glbSQL = glbSQL & LinhaSQL.Value & "    If @parinTabela = 'N'"
            glbSQL = glbSQL & LinhaSQL.Value & "       SELECT vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral From FichaFinanceira"
            glbSQL = glbSQL & LinhaSQL.Value & "         WHERE (cdMatricula = @parcdMatricula"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND sqContrato = @parsqContrato)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND dtCompetencia = @pardtCompetencia"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND (tpCalculo = @partpCalculo and sqHabilitacao = @parsqHabilitacao)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND cdVerba = @parcdVerba"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND inRetificacao = @parinRetificacao"
            glbSQL = glbSQL & LinhaSQL.Value & "    Else"
            glbSQL = glbSQL & LinhaSQL.Value & "       SELECT vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral From FichaFinanceiraWork"
            glbSQL = glbSQL & LinhaSQL.Value & "         WHERE (cdMatricula = @parcdMatricula"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND sqContrato = @parsqContrato)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND dtCompetencia = @pardtCompetencia"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND (tpCalculo = @partpCalculo and sqHabilitacao = @parsqHabilitacao)"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND cdVerba = @parcdVerba"
            glbSQL = glbSQL & LinhaSQL.Value & "         AND inRetificacao = @parinRetificacao"

            ' The finished text contains only nested T-SQL IF/ELSE statements without BEGIN/END.
            ' Each branch must therefore remain a single statement, or the ELSE pairing would
            ' change.
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        End If

        ' sp_BuscaFichaAnterior reads only the FichaFinanceiraWork table and returns verba code
        ' and monthly value pairs for one contract.
        If PStored_Procedure = "sp_BuscaFichaAnterior" Or PStored_Procedure = "" Then
            glbSQL = "Select count(*) as numero From sysobjects"
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='sp_BuscaFichaAnterior'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure sp_BuscaFichaAnterior"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            glbSQL = "CREATE PROCEDURE dbo.sp_BuscaFichaAnterior"
            glbSQL = glbSQL & LinhaSQL.Value & " @parcdMatricula    INT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parsqContrato     SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @pardtCompetencia  DATETIME,"
            glbSQL = glbSQL & LinhaSQL.Value & " @pardtDataCalculo  DATETIME"
            glbSQL = glbSQL & LinhaSQL.Value & " AS"
            glbSQL = glbSQL & LinhaSQL.Value & " SELECT cdVerba, vlMensal FROM FichaFinanceiraWork"
            glbSQL = glbSQL & LinhaSQL.Value & "    WHERE (cdMatricula = @parcdMatricula"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND sqContrato = @parsqContrato)"
            ' The two calculation types are matched against different dates. Type 8 rows must
            ' carry @pardtCompetencia, and type 9 rows must carry @pardtDataCalculo. A row of
            ' either type with the other date is excluded.
            glbSQL = glbSQL & LinhaSQL.Value & "    AND ((tpCalculo = 8 AND dtCompetencia = @pardtCompetencia)"
            glbSQL = glbSQL & LinhaSQL.Value & "      OR (tpCalculo = 9 AND dtCompetencia = @pardtDataCalculo))"
            ' Only the two listed verba codes are returned, so the caller receives at most one row
            ' per verba, calculation type and date.
            glbSQL = glbSQL & LinhaSQL.Value & "    AND cdVerba IN(1005, 1007)"

            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        End If

        ' sp_CalendarioApuraMovto returns the Escala rows for one scale code on one exact date.
        If PStored_Procedure = "sp_CalendarioApuraMovto" Or PStored_Procedure = "" Then
            glbSQL = "Select count(*) as numero From sysobjects"
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='sp_CalendarioApuraMovto'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure sp_CalendarioApuraMovto"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            glbSQL = "CREATE PROCEDURE dbo.sp_CalendarioApuraMovto"
            glbSQL = glbSQL & LinhaSQL.Value & " @parcdEscalaRepouso  SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @pardtInicial        DATETIME"
            ' SET NOCOUNT ON suppresses the row-count messages, so an ODBC client sees the SELECT
            ' result without extra count messages ahead of it. The setting is switched back off
            ' after the query.
            glbSQL = glbSQL & LinhaSQL.Value & " AS SET NOCOUNT ON"
            glbSQL = glbSQL & LinhaSQL.Value & " SELECT * FROM Escala"
            glbSQL = glbSQL & LinhaSQL.Value & "    WHERE cdEscala = @parcdEscalaRepouso"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND dtEscala = @pardtInicial"
            glbSQL = glbSQL & LinhaSQL.Value & " SET NOCOUNT OFF"

            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        End If

        ' sp_DependenteVerba counts how many dependents of one contract qualify for one verba on a
        ' given calculation date, and returns that count as nrTotalDependenteVerba.
        If PStored_Procedure = "sp_DependenteVerba" Or PStored_Procedure = "" Then
            glbSQL = "Select count(*) as numero From sysobjects"
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='sp_DependenteVerba'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure sp_DependenteVerba"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            glbSQL = "CREATE PROCEDURE dbo.sp_DependenteVerba"
            glbSQL = glbSQL & LinhaSQL.Value & " @parcdVerba         SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parcdMatricula     INT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parsqContrato      SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @parglcDataCalculo  DATETIME"
            glbSQL = glbSQL & LinhaSQL.Value & " AS "
            ' Each joined dependent row contributes 1 or 0 through the CASE, and SUM adds them up.
            ' The first WHEN that is true decides the value for that row.
            glbSQL = glbSQL & LinhaSQL.Value & " SELECT SUM("
            glbSQL = glbSQL & LinhaSQL.Value & "    Case "
            ' A limit age of 99 counts the dependent regardless of birth date.
            glbSQL = glbSQL & LinhaSQL.Value & "       WHEN DependenteVerba.nrIdadeLimite = 99 THEN 1"
            ' The age is the number of month boundaries between birth and the calculation date,
            ' divided by 12 as a float. For example, 150 months gives 12.5, which fails a limit of
            ' 12. A result of 143 months gives 11.92, which counts.
            glbSQL = glbSQL & LinhaSQL.Value & "       WHEN CAST(DATEDIFF(MONTH, Pessoa.dtNascimento, @parglcDataCalculo) AS FLOAT) / 12 < DependenteVerba.nrIdadeLimite THEN 1"
            ' An age exactly equal to the limit counts only when InstalacaoDependente.inLimite is
            ' not 'A'. For example, 144 months gives 12.0, which against a limit of 12 counts
            ' unless inLimite is 'A'.
            glbSQL = glbSQL & LinhaSQL.Value & "       WHEN CAST(DATEDIFF(MONTH, Pessoa.dtNascimento, @parglcDataCalculo) AS FLOAT) / 12 = DependenteVerba.nrIdadeLimite and InstalacaoDependente.inLimite <> 'A' THEN 1"
            glbSQL = glbSQL & LinhaSQL.Value & "       ELSE 0"
            glbSQL = glbSQL & LinhaSQL.Value & "    END) AS nrTotalDependenteVerba"
            ' These are comma joins whose conditions sit in the WHERE clause. Funcionario links to
            ' Dependente through cdPessoa and to DependenteVerba through matricula and contract.
            ' Pessoa is joined on the dependent's own person code, so the birth date used is the
            ' dependent's.
            glbSQL = glbSQL & LinhaSQL.Value & "    FROM Dependente, Funcionario, DependenteVerba, InstalacaoDependente, Pessoa"
            glbSQL = glbSQL & LinhaSQL.Value & "    WHERE Dependente.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND Funcionario.cdMatricula = DependenteVerba.cdMatricula"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND Funcionario.sqContrato  = DependenteVerba.sqContrato"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND Dependente.cdDependente = DependenteVerba.cdDependente"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND Dependente.cdPessoaDependente = Pessoa.cdPessoa"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND DependenteVerba.CdVerba = InstalacaoDependente.CdVerba"
            ' The verba filter is applied on InstalacaoDependente, which is joined to
            ' DependenteVerba on cdVerba. Only dependent rows recorded for @parcdVerba are summed.
            glbSQL = glbSQL & LinhaSQL.Value & "    AND InstalacaoDependente.cdVerba = @parcdVerba"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND DependenteVerba.cdMatricula = @parcdMatricula"
            glbSQL = glbSQL & LinhaSQL.Value & "    AND DependenteVerba.sqContrato = @parsqContrato"

            ' When no dependent row matches, SUM over an empty set yields NULL, not 0. Callers
            ' reading nrTotalDependenteVerba have to handle that case.
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
        End If

        ' SP_MovimentoContabilidade works as an accumulating upsert. The first call for a key
        ' inserts a row, and later calls with the same key add their value to vlLotacao.
        If PStored_Procedure = "SP_MovimentoContabilidade" Or PStored_Procedure = "" Then
            glbSQL = "Select count(*) as numero From sysobjects "
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='SP_MovimentoContabilidade'"

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure SP_MovimentoContabilidade"
                glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
            End If

            glbSQL = "CREATE PROCEDURE dbo.SP_MovimentoContabilidade"
            ' The key used for both the lookup and the update is eight columns: cdLotacao,
            ' cdVerba, idLancamento, tpNatureza, cdTipoClassificacao, dsConta, cdFilial and
            ' nrSequenciaIndicadorContabil. The descriptive parameters such as nmLotacao or
            ' dsVerba are written only on insert and are ignored when the row already exists.
            glbSQL = glbSQL & LinhaSQL.Value & "    @cdLotacao as char(50),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @cdVerba as smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & "    @idLancamento as char(1),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @tpNatureza  as char(1),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @cdTipoClassificacao as char(2),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @dsConta as char(132),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @cdFilial as smallint,"
            glbSQL = glbSQL & LinhaSQL.Value & "    @nmLotacao as char(50),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @dsVerba as char(50),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @dsTipoClassificacao as char(50),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @dtLancamento as datetime,"
            glbSQL = glbSQL & LinhaSQL.Value & "    @vlLotacao as float,"
            glbSQL = glbSQL & LinhaSQL.Value & "    @dsVariavel as char(132),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @dsContaContabil as char(132),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @tpRegistro as char(1),"
            glbSQL = glbSQL & LinhaSQL.Value & "    @cdLocalContabil as float,"
            glbSQL = glbSQL & LinhaSQL.Value & "    @nrSequenciaIndicadorContabil as smallint"
            glbSQL = glbSQL & LinhaSQL.Value & "    AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
            ' The SELECT also sends its rows back to the caller as a result set before the insert
            ' or update. Its @@rowcount decides which branch follows.
            glbSQL = glbSQL & LinhaSQL.Value & "    select * from MovimentoContabilidade"
            glbSQL = glbSQL & LinhaSQL.Value & "     where cdLotacao = @cdLotacao"
            glbSQL = glbSQL & LinhaSQL.Value & "     and cdVerba = @cdverba"
            glbSQL = glbSQL & LinhaSQL.Value & "     and idLancamento = @idLancamento"
            glbSQL = glbSQL & LinhaSQL.Value & "     and tpNatureza = @tpNatureza"
            glbSQL = glbSQL & LinhaSQL.Value & "     and cdTipoClassificacao = @cdTipoClassificacao"
            glbSQL = glbSQL & LinhaSQL.Value & "     and dsConta = @dsConta"
            glbSQL = glbSQL & LinhaSQL.Value & "     and cdFilial = @cdFilial"
            glbSQL = glbSQL & LinhaSQL.Value & "     and nrSequenciaIndicadorContabil = @nrSequenciaIndicadorContabil"
            ' @@rowcount is read immediately after the SELECT. Any statement placed between them
            ' would reset it and break the insert-or-update choice.
            glbSQL = glbSQL & LinhaSQL.Value & "    if @@rowcount = 0"
            glbSQL = glbSQL & LinhaSQL.Value & "       insert into MovimentoContabilidade ("
            glbSQL = glbSQL & LinhaSQL.Value & "       cdLotacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       cdVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & "       idLancamento,"
            glbSQL = glbSQL & LinhaSQL.Value & "       tpNatureza,"
            glbSQL = glbSQL & LinhaSQL.Value & "       cdTipoClassificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       dsConta,"
            glbSQL = glbSQL & LinhaSQL.Value & "       cdFilial,"
            glbSQL = glbSQL & LinhaSQL.Value & "       nmLotacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       dsVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & "       dsTipoClassificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       dtLancamento,"
            glbSQL = glbSQL & LinhaSQL.Value & "       vlLotacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       dsVariavel,"
            glbSQL = glbSQL & LinhaSQL.Value & "       dsContaContabil,"
            glbSQL = glbSQL & LinhaSQL.Value & "       tpRegistro,"
            glbSQL = glbSQL & LinhaSQL.Value & "       cdLocalContabil,"
            glbSQL = glbSQL & LinhaSQL.Value & "       nrSequenciaIndicadorContabil) values ("
            glbSQL = glbSQL & LinhaSQL.Value & "       @cdLotacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @cdVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @idLancamento,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @tpNatureza,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @cdTipoClassificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @dsConta,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @cdFilial,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @nmLotacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @dsVerba,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @dsTipoClassificacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @dtLancamento,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @vlLotacao,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @dsVariavel,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @dsContaContabil,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @tpRegistro,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @cdLocalContabil,"
            glbSQL = glbSQL & LinhaSQL.Value & "       @nrSequenciaIndicadorContabil)"
            glbSQL = glbSQL & LinhaSQL.Value & "    Else"
            ' The existing row is increased, not replaced. A stored vlLotacao of 100 followed by a
            ' call with 25 leaves 125, and a negative argument lowers the total.
            glbSQL = glbSQL & LinhaSQL.Value & "        update MovimentoContabilidade set vlLotacao = vlLotacao + @vlLotacao"
            glbSQL = glbSQL & LinhaSQL.Value & "        where cdLotacao = @cdLotacao"
            glbSQL = glbSQL & LinhaSQL.Value & "        and cdVerba = @cdverba"
            glbSQL = glbSQL & LinhaSQL.Value & "        and idLancamento = @idLancamento"
            glbSQL = glbSQL & LinhaSQL.Value & "        and tpNatureza = @tpNatureza"
            glbSQL = glbSQL & LinhaSQL.Value & "        and cdTipoClassificacao = @cdTipoClassificacao"
            glbSQL = glbSQL & LinhaSQL.Value & "        and dsConta = @dsConta"
            glbSQL = glbSQL & LinhaSQL.Value & "        and cdFilial = @cdFilial"
            glbSQL = glbSQL & LinhaSQL.Value & "        and nrSequenciaIndicadorContabil = @nrSequenciaIndicadorContabil"

            ' Like the others, this CREATE goes to the company connection. The SERIALIZABLE level
            ' set inside keeps the lookup and the following write under that isolation for the
            ' call.
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
        End If

        ' sp_BuscaErroFichaFinanceira is checked, dropped and created through glbDatabase and
        ' glbDataBaseODBC, not the company connection. All three steps must keep using that same
        ' pair, or the existence check and the CREATE would target different databases.
        If PStored_Procedure = "sp_BuscaErroFichaFinanceira" Or PStored_Procedure = "" Then
            glbSQL = "Select count(*) as numero From sysobjects"
            glbSQL = glbSQL & LinhaSQL.Value & " Where category=0 and name ='sp_BuscaErroFichaFinanceira'"

            ' Here supCreateRecordset receives the other database pair, so glbSnapShot holds the
            ' count from that database.
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot!Numero.Value > 0 Then
                glbSQL = "Drop Procedure sp_BuscaErroFichaFinanceira"
                glbDataBaseODBC.Execute(glbSQL, 0)
            End If

            ' @DbEmpresa is pasted in front of every company table name inside the dynamic query,
            ' so it must include the database and schema with a trailing separator. For example,
            ' 'Folha.dbo.' yields FROM Folha.dbo.FICHAFINANCEIRA.
            glbSQL = "CREATE PROCEDURE dbo.sp_BuscaErroFichaFinanceira"
            glbSQL = glbSQL & LinhaSQL.Value & " @DbEmpresa AS NVARCHAR(255),"
            glbSQL = glbSQL & LinhaSQL.Value & " @CdEmpresa AS SMALLINT,"
            glbSQL = glbSQL & LinhaSQL.Value & " @NmEmpresa AS NVARCHAR(255)"
            glbSQL = glbSQL & LinhaSQL.Value & " AS"
            glbSQL = glbSQL & LinhaSQL.Value & " DECLARE @Rows INT"
            glbSQL = glbSQL & LinhaSQL.Value & " DECLARE @query NVARCHAR(MAX) "
            ' This T-SQL comment, and the others in this procedure, end only at the next line
            ' break. This is where the CR LF from LinhaSQL is required.
            glbSQL = glbSQL & LinhaSQL.Value & " --LIMPA TABELA DE DIAGNÓSTICO "
            ' TRUNCATE names the diagnostic table without the @DbEmpresa prefix, so it empties the
            ' table in the database where the procedure lives. Each run therefore replaces the
            ' previous diagnosis instead of adding to it.
            glbSQL = glbSQL & LinhaSQL.Value & " TRUNCATE TABLE DIAGNOSTICO_FICHA_FINANCEIRA "
            glbSQL = glbSQL & LinhaSQL.Value & " --MONTA QUERY DO DIAGNÓSTICO "
            ' The whole diagnostic query is one T-SQL string literal. Inside it, each doubled
            ' quote ('') becomes a single quote when @query runs, so ''X'' ends up as the literal
            ' 'X' and '' '' as a single space.
            glbSQL = glbSQL & LinhaSQL.Value & " SET @query = 'SELECT  DISTINCT "
            glbSQL = glbSQL & LinhaSQL.Value & " DUP.CdPessoa, "
            glbSQL = glbSQL & LinhaSQL.Value & " PES.nmPessoa, "
            glbSQL = glbSQL & LinhaSQL.Value & " FUN.cdMatricula, "
            glbSQL = glbSQL & LinhaSQL.Value & " FUN.SqContrato, "
            ' The two CASE columns flag with 'X' a contract that has a verba 1013 record in each
            ' of the two fixed months of the year written into the query. Otherwise the column
            ' holds a blank.
            glbSQL = glbSQL & LinhaSQL.Value & " CASE WHEN EXISTS(SELECT TOP 1 1 FROM '+ @DbEmpresa +'FICHAFINANCEIRA FIC WHERE FUN.cdMatricula = FIC.cdMatricula "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FUN.SqContrato = FIC.sqContrato "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FIC.cdVerba = 1013 "
            glbSQL = glbSQL & LinhaSQL.Value & " AND YEAR(FIC.DTCOMPETENCIA) = 2022 "
            glbSQL = glbSQL & LinhaSQL.Value & " AND MONTH(FIC.DTCOMPETENCIA) = 02) THEN ''X'' "
            glbSQL = glbSQL & LinhaSQL.Value & " ELSE '' '' END AS FichaMes02, "
            glbSQL = glbSQL & LinhaSQL.Value & " CASE WHEN EXISTS(SELECT TOP 1 1 FROM '+ @DbEmpresa +'FICHAFINANCEIRA FIC WHERE FUN.cdMatricula = FIC.cdMatricula "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FUN.SqContrato = FIC.sqContrato "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FIC.cdVerba = 1013 "
            glbSQL = glbSQL & LinhaSQL.Value & " AND YEAR(FIC.DTCOMPETENCIA) = 2022 "
            glbSQL = glbSQL & LinhaSQL.Value & " AND MONTH(FIC.DTCOMPETENCIA) = 03) THEN ''X'' "
            glbSQL = glbSQL & LinhaSQL.Value & " ELSE "
            glbSQL = glbSQL & LinhaSQL.Value & " '' '' END AS FichaMes03, "
            ' The company code and the cleaned database name are embedded as constant text
            ' columns, so every output row carries the same CdEmpresa and DbEmpresa values.
            glbSQL = glbSQL & LinhaSQL.Value & " '''+ CAST(@CdEmpresa AS NVARCHAR(4)) +''' AS CdEmpresa, "
            ' REPLACE strips '.dbo.' from the prefix. 'Folha.dbo.' becomes 'Folha' in the
            ' DbEmpresa column.
            glbSQL = glbSQL & LinhaSQL.Value & " '''+ REPLACE(@DbEmpresa,'.dbo.','') +''' AS DbEmpresa, "
            glbSQL = glbSQL & LinhaSQL.Value & " FUN.DTADMISSAO as DtAdmissao "
            glbSQL = glbSQL & LinhaSQL.Value & " FROM ( "
            ' The DUP subquery picks the person codes of active contracts (dtRescisao null) that
            ' have a second active contract for the same person. The second contract must share
            ' the same admission date and local and have a matricula that differs in length but
            ' starts with the other one's digits.
            glbSQL = glbSQL & LinhaSQL.Value & " SELECT FUN.CdPessoa "
            glbSQL = glbSQL & LinhaSQL.Value & " FROM '+ @DbEmpresa +'FUNCIONARIO FUN "
            glbSQL = glbSQL & LinhaSQL.Value & " WHERE FUN.dtRescisao IS NULL "
            glbSQL = glbSQL & LinhaSQL.Value & " AND EXISTS (SELECT TOP 1 1 FROM '+ @DbEmpresa +'FUNCIONARIO FU1 WHERE FU1.CdPessoa = FUN.CdPessoa "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FU1.DtAdmissao = FUN.DtAdmissao "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FU1.CdLocal = FUN.CdLocal "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FU1.cdMatricula <> FUN.cdMatricula "
            ' The different-length test plus the prefix CASE below compare the shorter matricula
            ' with the start of the longer one. For matriculas 1234 and 123456, the first four
            ' characters of '123456' equal '1234', so the CASE yields 1.
            glbSQL = glbSQL & LinhaSQL.Value & " AND LEN(FU1.cdMatricula) <> LEN(FUN.cdMatricula) "
            glbSQL = glbSQL & LinhaSQL.Value & " AND (CASE WHEN LEN(FU1.cdMatricula) > LEN(FUN.cdMatricula) THEN "
            glbSQL = glbSQL & LinhaSQL.Value & " CASE WHEN  SUBSTRING(CONVERT(VARCHAR(8),FU1.cdMatricula), 1, LEN(FUN.cdMatricula)) = CONVERT(VARCHAR(8),FUN.cdMatricula) THEN "
            glbSQL = glbSQL & LinhaSQL.Value & " 1 ELSE 0 END "
            glbSQL = glbSQL & LinhaSQL.Value & " ELSE "
            glbSQL = glbSQL & LinhaSQL.Value & " CASE WHEN  SUBSTRING(CONVERT(VARCHAR(8),FUN.cdMatricula), 1, LEN(FU1.cdMatricula)) =  CONVERT(VARCHAR(8),FU1.cdMatricula) THEN "
            glbSQL = glbSQL & LinhaSQL.Value & " 1 ELSE 0 END "
            glbSQL = glbSQL & LinhaSQL.Value & " END) = 1 "
            glbSQL = glbSQL & LinhaSQL.Value & " AND FU1.dtRescisao IS NULL "
            ' The other contract also must have no salary history before the fixed cutoff date in
            ' the query. The doubled quotes around that date become ordinary quotes when @query is
            ' executed.
            glbSQL = glbSQL & LinhaSQL.Value & " AND NOT EXISTS(SELECT TOP 1 1 FROM '+ @DbEmpresa +'HISTORICOSALARIAL HIS  "
            glbSQL = glbSQL & LinhaSQL.Value & " WHERE HIS.CdMatricula = FU1.cdMatricula "
            glbSQL = glbSQL & LinhaSQL.Value & " AND HIS.SqContrato = FU1.SqContrato "
            glbSQL = glbSQL & LinhaSQL.Value & " AND HIS.DtHistorico < ''2022-02-01''))) DUP "
            ' The outer query lists every active contract of the persons found in DUP, again
            ' without salary history before the cutoff. It uses DISTINCT and orders the rows by
            ' person and then matricula.
            glbSQL = glbSQL & LinhaSQL.Value & " INNER JOIN '+ @DbEmpresa +'FUNCIONARIO FUN ON FUN.CdPessoa = DUP.CdPessoa "
            glbSQL = glbSQL & LinhaSQL.Value & " INNER JOIN '+ @DbEmpresa +'PESSOA      PES ON PES.CdPessoa = DUP.CdPessoa "
            glbSQL = glbSQL & LinhaSQL.Value & " WHERE FUN.dtRescisao IS NULL "
            glbSQL = glbSQL & LinhaSQL.Value & " AND NOT EXISTS(SELECT TOP 1 1 FROM '+ @DbEmpresa +'HISTORICOSALARIAL HIS "
            glbSQL = glbSQL & LinhaSQL.Value & " WHERE HIS.CdMatricula = FUN.cdMatricula "
            glbSQL = glbSQL & LinhaSQL.Value & " AND HIS.SqContrato = FUN.SqContrato "
            glbSQL = glbSQL & LinhaSQL.Value & " AND HIS.DtHistorico < ''2022-02-01'') "
            glbSQL = glbSQL & LinhaSQL.Value & " ORDER BY DUP.CdPessoa, fun.cdMatricula' "
            glbSQL = glbSQL & LinhaSQL.Value & " --EXECUTA QUERY DO DIAGNÓSTICO "
            ' The first execution sends the diagnostic rows back to whoever calls the procedure.
            glbSQL = glbSQL & LinhaSQL.Value & " EXEC SP_EXECUTESQL @query "
            glbSQL = glbSQL & LinhaSQL.Value & " --VERIFICA QUANTIDADE DE LINHAS RETORNADAS E SET NA VARIÁVEL @ROWS "
            ' @@ROWCOUNT is read right after sp_executesql, so it holds the number of rows the
            ' dynamic query returned. It must stay the very next statement.
            glbSQL = glbSQL & LinhaSQL.Value & " SET @Rows = @@ROWCOUNT "
            glbSQL = glbSQL & LinhaSQL.Value & " --SE HOUVER ALGUM RETORNO, INSERE NA TABELA DE DIAGNÓSTICO "
            glbSQL = glbSQL & LinhaSQL.Value & " IF(@Rows > 0) "
            glbSQL = glbSQL & LinhaSQL.Value & " BEGIN "
            ' The query is executed a second time, and its rows go into the diagnostic table
            ' through INSERT ... EXEC. The table's columns must match the select list in count and
            ' order: CdPessoa, nmPessoa, cdMatricula, SqContrato, FichaMes02, FichaMes03,
            ' CdEmpresa, DbEmpresa, DtAdmissao.
            glbSQL = glbSQL & LinhaSQL.Value & " INSERT INTO dbo.DIAGNOSTICO_FICHA_FINANCEIRA EXEC SP_EXECUTESQL @query  "
            glbSQL = glbSQL & LinhaSQL.Value & " END "
            glbSQL = glbSQL & LinhaSQL.Value & " --MONTA QUERY PARA INSERÇÃO DO REGISTRO DO DIAGNÓSTICO NA TABELA CONTROLE_LOG_REMOTO "
            ' A log row is written to CONTROLE_LOG_REMOTO in the company database named by
            ' @DbEmpresa. It records a new GUID, the fixed service code, the row count from the
            ' diagnosis, the current server time and the constant interval 30. This happens even
            ' when the count is zero.
            glbSQL = glbSQL & LinhaSQL.Value & " SET @query = 'INSERT INTO '+ @DbEmpresa +'CONTROLE_LOG_REMOTO(UId,ServicoAnalytics,Criticas,DtExtracao,Intervalo) "
            glbSQL = glbSQL & LinhaSQL.Value & " VALUES(NEWID(),''GP_INF_0003'','+ CAST(@Rows AS NVARCHAR(50)) +',GETDATE(),30)' "
            glbSQL = glbSQL & LinhaSQL.Value & " --EXECUTA INSERÇÃO NA TABELA DE LOG "
            glbSQL = glbSQL & LinhaSQL.Value & " EXEC SP_EXECUTESQL @query "
            glbSQL = glbSQL & LinhaSQL.Value & "  "
            glbSQL = glbSQL & LinhaSQL.Value & "  "

            ' The CREATE is sent on glbDataBaseODBC, matching the existence check and the drop
            ' above.
            glbDataBaseODBC.Execute(glbSQL, 0)
        End If

        'Inclui nova Stored Procedure para Selecao de Lotação SYSBASE
        '------------------------------------------------------------
        glbSQL = "Select count(*) as numero from sysobjects "
        ' From here to the end, the blocks have no If around them, so these four procedures are
        ' dropped and recreated on every call, whatever PStored_Procedure holds.
        glbSQL = glbSQL & " Where category=0 and name ='sp_TMPSELECAOMATRICULAQUEBRA'"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot!Numero.Value > 0 Then
            glbSQL = "Drop Procedure sp_TMPSELECAOMATRICULAQUEBRA"
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
        End If

        ' These fragments are joined without LinhaSQL, so the whole procedure arrives as one line.
        ' Every fragment must keep its separating space or comma, and a "--" comment added here
        ' would comment out the rest of the body.
        glbSQL = "CREATE PROCEDURE dbo.sp_TMPSELECAOMATRICULAQUEBRA "
        glbSQL = glbSQL & "@cdMatriculaTMP INT,"
        glbSQL = glbSQL & "@sqContratoTMP INT,"
        glbSQL = glbSQL & "@cdUsuario SMALLINT,"
        glbSQL = glbSQL & "@nrUsuario INT,"
        glbSQL = glbSQL & "@cdLotacaoQuebra VARCHAR(50)"
        ' The five parameters go one-to-one into TMPSELECAOMATRICULAQUEBRA under SERIALIZABLE
        ' isolation for the call.
        glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
        glbSQL = glbSQL & " INSERT INTO TMPSELECAOMATRICULAQUEBRA ("
        glbSQL = glbSQL & "cdMatriculaTMP,"
        glbSQL = glbSQL & "sqContratoTMP,"
        glbSQL = glbSQL & "cdUsuario,"
        glbSQL = glbSQL & "nrUsuario, "
        glbSQL = glbSQL & "cdLotacaoQuebra"
        glbSQL = glbSQL & " ) VALUES ("
        glbSQL = glbSQL & "@cdMatriculaTMP,"
        glbSQL = glbSQL & "@sqContratoTMP,"
        glbSQL = glbSQL & "@cdUsuario,"
        glbSQL = glbSQL & "@nrUsuario,"
        glbSQL = glbSQL & "@cdLotacaoQuebra)"


        ' As elsewhere, a failed CREATE here is ignored under Resume Next and execution continues
        ' with the sp_Lotacao block.
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)


        'Inclui nova Stored Procedure para Selecao de Lotação SYSBASE
        '------------------------------------------------------------
        glbSQL = "Select count(*) as numero from sysobjects "
        ' The sp_Lotacao block also runs unconditionally and uses the same count, drop and create
        ' steps on the company connection.
        glbSQL = glbSQL & " Where category=0 and name ='sp_Lotacao'"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot!Numero.Value > 0 Then
            glbSQL = "Drop Procedure sp_Lotacao"
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
        End If

        ' sp_Lotacao inserts one Lotacao row from its 13 parameters. The column and VALUES lists
        ' are in the same order, and the extra spaces inside them do not affect the SQL.
        glbSQL = "CREATE PROCEDURE dbo.sp_Lotacao "
        glbSQL = glbSQL & "@cdOrganograma INT,"
        glbSQL = glbSQL & "@cdLotacao CHAR(50),"
        glbSQL = glbSQL & "@nmLotacao CHAR(50),"
        glbSQL = glbSQL & "@sgLotacao CHAR(50),"
        glbSQL = glbSQL & "@nrNivel SMALLINT,"
        glbSQL = glbSQL & "@cdLocal SMALLINT,"
        glbSQL = glbSQL & "@cdLocalContabil SMALLINT, "
        glbSQL = glbSQL & "@cdFonteRecurso  INT,"
        glbSQL = glbSQL & "@cdAplicacao  INT,"
        glbSQL = glbSQL & "@cdDespesa  INT,"
        glbSQL = glbSQL & "@cdUnidadeGestora  INT,"
        glbSQL = glbSQL & "@dsLotacao CHAR(100),"
        glbSQL = glbSQL & "@sqIndicadorFuncional SMALLINT"
        glbSQL = glbSQL & " AS SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
        glbSQL = glbSQL & " INSERT INTO Lotacao ("
        glbSQL = glbSQL & "cdOrganograma,"
        glbSQL = glbSQL & "cdLotacao,"
        glbSQL = glbSQL & "nmLotacao,"
        glbSQL = glbSQL & "sgLotacao, "
        glbSQL = glbSQL & "nrNivel,"
        glbSQL = glbSQL & "cdLocal,"
        glbSQL = glbSQL & "cdLocalContabil,"
        glbSQL = glbSQL & "cdFonteRecurso  ,"
        glbSQL = glbSQL & "cdAplicacao  ,"
        glbSQL = glbSQL & "cdDespesa  ,"
        glbSQL = glbSQL & "cdUnidadeGestora  ,"
        glbSQL = glbSQL & "dsLotacao ,"
        glbSQL = glbSQL & "sqIndicadorFuncional"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & "@cdOrganograma,"
        glbSQL = glbSQL & "@cdLotacao,"
        glbSQL = glbSQL & "@nmLotacao,"
        glbSQL = glbSQL & "@sgLotacao,"
        glbSQL = glbSQL & "@nrNivel,"
        glbSQL = glbSQL & "@cdLocal,"
        glbSQL = glbSQL & "@cdLocalContabil,"
        glbSQL = glbSQL & "@cdFonteRecurso ,"
        glbSQL = glbSQL & "@cdAplicacao  ,"
        glbSQL = glbSQL & "@cdDespesa  ,"
        glbSQL = glbSQL & "@cdUnidadeGestora  ,"
        glbSQL = glbSQL & "@dsLotacao,"
        glbSQL = glbSQL & "@sqIndicadorFuncional )"

        ' If this CREATE fails, execution still continues, and the existence count for
        ' sp_InsereBaseEncargos runs next.
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        'SC 5220
        glbSQL = "Select count(*) as numero from sysobjects "
        ' Like the two blocks before it, this check runs on every call and is not tied to
        ' PStored_Procedure.
        glbSQL = glbSQL & " Where category=0 and name ='sp_InsereBaseEncargos'"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot!Numero.Value > 0 Then
            glbSQL = "Drop Procedure sp_InsereBaseEncargos"
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
        End If

        ' The name has no dbo. prefix, so SQL Server creates it in the default schema of the
        ' connected user. The existence check matches on name only, across all schemas.
        glbSQL = "CREATE PROCEDURE sp_InsereBaseEncargos"
        glbSQL = glbSQL & " @cdPessoa      Float,"
        glbSQL = glbSQL & " @dtEncargo     DateTime,"
        glbSQL = glbSQL & " @tpCalculo     SmallInt,"
        glbSQL = glbSQL & " @sqHabilitacao SmallInt,"
        glbSQL = glbSQL & " @CdMatricula   Int,"
        glbSQL = glbSQL & " @SqContrato    SmallInt,"
        glbSQL = glbSQL & " @CdVerba       SmallInt,"
        glbSQL = glbSQL & " @dtCompetencia DateTime,"
        glbSQL = glbSQL & " @vlEncargo     Float,"
        glbSQL = glbSQL & " @cdTipoVerba   SmallInt"
        glbSQL = glbSQL & " As SET TRANSACTION ISOLATION LEVEL SERIALIZABLE"
        glbSQL = glbSQL & " INSERT INTO BaseEncargos ("
        glbSQL = glbSQL & " cdPessoa,"
        glbSQL = glbSQL & " dtEncargo,"
        glbSQL = glbSQL & " tpCalculo,"
        glbSQL = glbSQL & " sqHabilitacao,"
        glbSQL = glbSQL & " CdMatricula,"
        glbSQL = glbSQL & " SqContrato,"
        glbSQL = glbSQL & " CdVerba,"
        glbSQL = glbSQL & " dtCompetencia,"
        glbSQL = glbSQL & " vlEncargo,"
        glbSQL = glbSQL & " cdTipoVerba"
        glbSQL = glbSQL & " ) Values ("
        glbSQL = glbSQL & " @cdPessoa,"
        glbSQL = glbSQL & " @dtEncargo,"
        glbSQL = glbSQL & " @tpCalculo,"
        glbSQL = glbSQL & " @sqHabilitacao,"
        glbSQL = glbSQL & " @CdMatricula,"
        glbSQL = glbSQL & " @SqContrato,"
        glbSQL = glbSQL & " @CdVerba,"
        glbSQL = glbSQL & " @dtCompetencia,"
        glbSQL = glbSQL & " @vlEncargo,"
        glbSQL = glbSQL & " @cdTipoVerba)"

        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        ' This is the last unconditional block. If its count query fails, Exit Sub leaves before
        ' the final Err reset.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where category=0 and name ='sp_InsertFiltroResultado'"

        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If

        If glbSnapShot!Numero.Value > 0 Then
            glbSQL = "Drop Procedure sp_InsertFiltroResultado"
            glbDatabaseEmpresaODBC.Execute(glbSQL, 0)
        End If

        ' sp_InsertFiltroResultado sets no isolation level and simply inserts one FiltroResultado
        ' row. @dsFiltro uses the Text type, so long filter descriptions pass through whole.
        glbSQL = "create procedure sp_InsertFiltroResultado"
        glbSQL = glbSQL & " @cdMatricula Int,"
        glbSQL = glbSQL & " @sqContrato Int,"
        glbSQL = glbSQL & " @cdFiltro Int,"
        glbSQL = glbSQL & " @inResultado Int,"
        glbSQL = glbSQL & " @dsFiltro Text"
        glbSQL = glbSQL & " as insert into FiltroResultado(cdMatricula,sqContrato,cdFiltro,inResultado,dsFiltro)"
        glbSQL = glbSQL & " values (@cdMatricula,@sqContrato,@cdFiltro,@inResultado,@dsFiltro)"

        ' After this CREATE, every requested procedure has been attempted. Failures up to this
        ' point have been skipped under Resume Next.
        glbDatabaseEmpresaODBC.Execute(glbSQL, 0)

        ' Clearing the error number means a caller that inspects Err after this method sees no
        ' error, even when a drop or CREATE above failed. Only the early Exit Sub paths skip this
        ' reset.
        Err.Number = 0

    End Sub
End Module
