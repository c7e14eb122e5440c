' Schema upgrade steps for the company and shared databases. Each step opens a transaction, runs
' DDL or data changes only when a prior check against the existing structure or rows calls for it,
' and commits; the steps with error handlers roll back when any statement fails. The changes add a
' computed month-year date to the schedule history, widen person and beneficiary name columns to
' 100 characters, default null street types to 0 and insert one eSocial item. The module also
' declares the leave-reason and leave-interval structures and a state-based choice of TCE trigger
' class.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Module SchemaUpgrades3

    Private Sub VI_CamposCalculadosMesAno_Escala_Historico()
        'Foi necessario criar esse campo calculado mesmo alterando o ALTERACESC_MEN, pois a emissão deste arquivo M só sera feita pela tabela HISTESCALA
        On Error GoTo L01

        supBeginTrans()

        ' The column is added only when the check returns False, so running the upgrade again
        ' skips the ALTER.
        If Not AuditaBaseDados_AuditaDB("GP", "ESCALA_Historico", "dtHistorico", " ", 0) Then
            ' The computed column adds nrAno-1900 years to 1 January 1900, then nrMes-1 months.
            ' For example, nrAno 2020 and nrMes 3 add 120 years and 2 months, giving the first day
            ' of March 2020.
            If Not supCreateRecordset("ALTER TABLE ESCALA_Historico ADD dtHistorico as (DATEADD(MONTH,nrMes-1, DATEADD(YEAR,nrAno-1900,'01/01/1900')))", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma) Then
                ' A False return is handled like a raised error: control jumps to the rollback.
                GoTo L01
            End If
        End If

        supCommitTrans()
        ' Exit Sub stops the committed path from falling through into the rollback label.
        Exit Sub

L01:

        supRollback()

    End Sub

    Private Sub VI_TamanhoNomePessoa_293704()

        '293704     - Pessoa x candidato x beneficiário

        On Error GoTo L01

        supBeginTrans()

        ' The three column changes and both metadata updates share one check on nmPessoa at 100.
        ' If nmPessoa already has that width, nmMae, nmPai and the metadata rows are skipped too.
        If Not AuditaBaseDados_AuditaDB("GP", "Pessoa", "nmPessoa", "A", 100) Then
            If Not supExecutaSQL("ALTER TABLE Pessoa ALTER COLUMN nmPessoa VARCHAR(100) null", 512, glbDatabaseEmpresaODBC) Then GoTo L01
            If Not supExecutaSQL("ALTER TABLE Pessoa ALTER COLUMN nmMae VARCHAR(100) null", 512, glbDatabaseEmpresaODBC) Then GoTo L01
            If Not supExecutaSQL("ALTER TABLE Pessoa ALTER COLUMN nmPai VARCHAR(100) null", 512, glbDatabaseEmpresaODBC) Then GoTo L01
            ' Sets the recorded size to 60 for the listed field codes, here in the generator
            ' metadata and on the next line in CampoBaseDados.
            If Not supExecutaSQL("UPDATE CampoBaseDadosGerador SET nrTamanho = " & CStr(60) & " where cdcampo in (22, 23, 242, 694, 696, 698)", 512, glbDatabaseEmpresaODBC) Then GoTo L01
            If Not supExecutaSQL("UPDATE CampoBaseDados SET nrTamanho = " & CStr(60) & " where cdcampo in (22, 23, 338)", 512, glbDatabaseEmpresaODBC) Then GoTo L01
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "Rais", "nmEmpregado", "A", 100) Then
            If Not supExecutaSQL("ALTER TABLE Rais ALTER COLUMN nmEmpregado VARCHAR(100) null", 512, glbDatabaseEmpresaODBC) Then GoTo L01
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "Caged", "nmFuncionarioCGD", "A", 100) Then
            If Not supExecutaSQL("ALTER TABLE Caged ALTER COLUMN nmFuncionarioCGD VARCHAR(100) null", 512, glbDatabaseEmpresaODBC) Then GoTo L01
        End If

        '-----------------------------------------------
        'Portal Servidor
        '-----------------------------------------------

        If Not AuditaBaseDados_AuditaDB("GP", "Portal_Pessoa", "nmPessoa", "A", 100) Then
            ' The portal statements go through glbDataBaseODBC, while the other tables in this
            ' step use the company connection.
            If Not supExecutaSQL("ALTER TABLE Portal_Pessoa ALTER COLUMN nmPessoa VARCHAR(100) null", 512, glbDataBaseODBC) Then GoTo L01
            If Not supExecutaSQL("ALTER TABLE Portal_Pessoa ALTER COLUMN nmMae VARCHAR(100) null", 512, glbDataBaseODBC) Then GoTo L01
            If Not supExecutaSQL("ALTER TABLE Portal_Pessoa ALTER COLUMN nmPai VARCHAR(100) null", 512, glbDataBaseODBC) Then GoTo L01
        End If

        'Pensão Alimentícia

        If Not AuditaBaseDados_AuditaDB("GP", "Beneficiario", "nmBeneficiario", "A", 100) Then
            If Not supExecutaSQL("ALTER TABLE Beneficiario ALTER COLUMN nmBeneficiario VARCHAR(100) null", 512, glbDatabaseEmpresaODBC) Then GoTo L01
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoBeneficiarioPensao", "nmBeneficiario", "A", 100) Then
            If Not supExecutaSQL("ALTER TABLE HistoricoBeneficiarioPensao ALTER COLUMN nmBeneficiario VARCHAR(100) null", 512, glbDatabaseEmpresaODBC) Then GoTo L01
        End If

        ' Reached only when every executed statement succeeds. Any failure above jumps to L01, and
        ' the rollback there covers all of this step's changes.
        supCommitTrans()

        Exit Sub

L01:

        supRollback()

    End Sub

    Private Sub FactoryTriggerTCE_Initialize_Versao_DORVOLIX()

        ' A state code of SC selects clsTriggerFENRETEC_Versao. Any other code, including an empty
        ' result, selects the default class.
        If RetornaSiglaUFEmpresa() = "SC" Then
            locFactoryTriggerTCE = New clsTriggerFENRETEC_Versao
        Else
            locFactoryTriggerTCE = New clsTriggerTCE_DBClass
        End If

    End Sub

    Private Sub VI_Inicializa_cdTipoLogradouro_EntidadeExterna()

        supBeginTrans()

        ' Rows whose cdTipoLogradouro is null get 0, so later reads always find a number in that
        ' column.
        supCreateRecordset("UPDATE EntidadeExterna SET cdTipoLogradouro = 0 WHERE cdTipoLogradouro IS NULL", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma)

        supCommitTrans()

    End Sub

    Private Sub VI_AdicionaCampo_eSocial_CampoItem()

        Dim rsCargo As DAORecordset

        ' Looks up the item first so the insert runs only once, however often the upgrade is
        ' repeated.
        glbSQL = "SELECT cd_item FROM eSocial_CampoItem WHERE id = 85006 AND id_campo = 85000 AND cd_item = 9"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_DYNASET, glbPlataforma, rsCargo) Then
            Exit Sub
        End If

        If rsCargo.EOF Then

            supBeginTrans()

            supCreateRecordset("INSERT INTO eSocial_CampoItem (" &
                               " ID, " &
                               " ID_CAMPO, " &
                               " CD_ITEM, " &
                               " DS_ITEM, " &
                               " DS_OBS " &
                               " ) VALUES ( " &
                               " 85006, " &
                               " 85000, " &
                               " 9, " &
                               "'Outros não relacionados acima'," &
                               "' '" &
                               ")", 640, glbDatabase, glbDataBaseODBC, TIPO_SNAPSHOT, glbPlataforma)

            supCommitTrans()

        End If

        ' The recordset is closed only on the path where it was opened; the early exit above
        ' returns before this line.
        rsCargo.Close()

    End Sub

    ''' <summary>
    ''' Leave-reason settings together with the reason's list of day-range intervals.
    ''' </summary>
    Friend Structure typMotivoAfastamento_Refaz
        Implements ICloneable

        Public cdAfastamento As Short
        Public nrDiasReincidenciaAfast As Short
        ''' <summary>
        ''' VariantBool marshals the flag as a 16-bit COM boolean instead of a 4-byte Win32 BOOL.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public inConsideraCIDAfastamento As Boolean
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public inAuxilioDoencaINSS As Boolean
        Public Intervalo() As typHistoricoAfastamentoIntervalo_Refaz

        Public Function Clone() As typMotivoAfastamento_Refaz
            Dim myResult As typMotivoAfastamento_Refaz = Me
            ' Assigning Me copies the fields, but the array field is a reference, so both copies
            ' would point to the same array. This line replaces it with the result of CloneArray6.
            myResult.Intervalo = VB6Support.CloneArray6(Intervalo, False)
            Return myResult
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    ''' <summary>
    ''' One interval row of a leave history, keyed by matricula, contract, leave start date, reason
    ''' and sequence, with its day range and allocated days.
    ''' </summary>
    Friend Structure typHistoricoAfastamentoIntervalo_Refaz
        Public cdMatricula As Integer
        Public Sqcontrato As Short
        Public dtInicioAfastamento As String
        Public cdAfastamento As Short
        Public sqIntervalo As Short
        Public NrDiasDe As Short
        Public NrDiasAte As Short
        Public dtInicioIntervalo As String
        Public dtFimIntervalo As String
        Public DaysFrom2015 As Short
        Public DaysTo2015 As Short
        Public NrDiasAlocados As Short
    End Structure

End Module
