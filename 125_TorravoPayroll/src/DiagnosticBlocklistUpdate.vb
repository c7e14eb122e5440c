' Creates Blocklist_Diagnostico in the global database and fills it with a fixed list of NmCliente
' and NrInscricao pairs, all inside AtualizarGPG. The company step is empty. Table creation must
' come before seeding, because the inserts name the table directly. Only the creation is guarded
' by the audit check. The seeding runs every time the global step runs, whether or not the table
' was just created.
Imports VBLibrary

''' <summary>
''' Both statements use SULibrary.modSUSQL.glbDataBaseODBC, not glbDatabaseEmpresaODBC, so the table
''' and its rows live on the global connection rather than in any company database.
''' </summary>
Public Class DiagnosticBlocklistUpdate
    Inherits clsVersaoBase
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The call order is required. If CriaTabelaBlocklistDiagnostico skipped the CREATE because the
    ''' check returned -1, AtualizaBlocklistDiagnostico still runs and inserts into whatever table
    ''' is already there.
    ''' </summary>
    Public Overrides Sub AtualizarGPG()
        Call CriaTabelaBlocklistDiagnostico()
        Call  AtualizaBlocklistDiagnostico()
    End Sub

    ''' <summary>
    ''' This update makes no change to the company database.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()

    End Sub
    ''' <summary>
    ''' The CREATE runs only when AuditaBaseDados_AuditaDB for "GPG" and Blocklist_Diagnostico
    ''' returns something other than -1. It follows the same guard pattern the company updates use
    ''' with "GP".
    ''' </summary>
    Private Sub CriaTabelaBlocklistDiagnostico()
        If AuditaBaseDados_AuditaDB("GPG", "Blocklist_Diagnostico", " ", " ", 0) <> -1 Then

            ' UId is an identity primary key, so the seeding lists only NmCliente and NrInscricao.
            ' NrInscricao is BIGINT NOT NULL and NmCliente may be NULL. The literal spans several
            ' lines, and its tabs and line breaks reach the server as plain whitespace, which
            ' T-SQL ignores.
            Dim strSQL As String = _
                             " CREATE TABLE Blocklist_Diagnostico(
						UId INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
						NmCliente VARCHAR(255) NULL,
                        NrInscricao BIGINT NOT NULL
						);"

            ' The module and connection global are written out in full here, so this call does not
            ' depend on which module's glbDataBaseODBC the imports would otherwise resolve to.
            Call modRotinasComExcessao.funExecutaSQLEx(strSQL, 512, SULibrary.modSUSQL.glbDataBaseODBC)

        End If
    End Sub
    ''' <summary>
    ''' This step has no guard. Each run of AtualizarGPG adds the full set of rows again, and no
    ''' unique constraint on NrInscricao stops a repeated value. Code that looks up an NrInscricao
    ''' must therefore expect more than one matching row.
    ''' </summary>
    Private Sub AtualizaBlocklistDiagnostico()
        Dim strSQL As String


        ' Each INSERT is its own statement in a single batch, and the NrInscricao values are bare
        ' numeric literals stored as BIGINT. A value written with a leading zero, such as
        ' 07040601000177, is stored as 7040601000177. Compare these values as numbers, never as
        ' fixed-width text. NmCliente strings are stored exactly as written, including their mixed
        ' upper and lower case. The list also holds one NrInscricao twice under the same
        ' NmCliente, so both rows are stored.
        strSQL = "   INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',5058441000168)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',5058441000753)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',7437798000182)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',4681807000198)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29040435000141)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28946916000158)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28989567000151)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28901892000110)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29255048000122)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28123346000104)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29378303000124)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29226371000178)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29203740000107)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29379912000106)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28947017000170)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29377308000132)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28400542000170)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28978760000197)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',28978683000175)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29529323000159)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',6078493000169)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29468038000175)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',11941767000131)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',4681807000198)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',29921656000129)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',14711182000113)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',11948192000189)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',19345102000177)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',41579367000199)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',42471567000196)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE ALFA',42527904000110)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE BETA',18299446000124)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE BETA',20959219000120)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE BETA',14827712000193)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE BETA',21611579000107)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('CLIENTE GAMA',22678874000135)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Delta',18338178000102)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Delta',40527279000180)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Delta',07040601000177)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Delta',07768170000160)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Epsilon',46482832000192)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Epsilon',19843891000176)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Epsilon',09403680000169)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Epsilon',50320332000121)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Epsilon',15372714000106)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Zeta',39223581000166)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Zeta',39691605000101)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Zeta',29134183000110)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Zeta',02246138000109)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Eta',88488366000100)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Eta',04870834000109)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Eta',08537127000156)
                                INSERT INTO Blocklist_Diagnostico(NmCliente,NrInscricao)
                                VALUES('Cliente Eta',94446804000162)"

        ' The whole batch goes through one call on the same global connection as the CREATE, so
        ' the rows land in the database that holds the table. No transaction is opened in this SQL
        ' text.
        Call modRotinasComExcessao.funExecutaSQLEx(strSQL, 512, SULibrary.modSUSQL.glbDataBaseODBC)
    End Sub

End Class
