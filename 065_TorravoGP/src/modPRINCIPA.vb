' Handles company selection and upkeep for the application. It rewrites the Empresa row in a
' company's own ODBC database and removes local users that the main Usuario table no longer has.
' It also checks that a company database exists and matches a description, picks the company shown
' in the MDI caption, and seeds PermissaoEmpresa when it is empty. Calls that pass no recordset
' argument to supCreateRecordset are followed by reads of glbSnapShot, so that shared recordset
' and glbSQL are reused by each step and must be closed before the next query refills them. Two
' Win32-shaped structures follow, and each must have its fixed-size buffer allocated through
' InitializeUDT before use.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.DAOEnums

Public Module modPRINCIPA

    ''' <summary>
    ''' Opens the database that TraduzBancoDadosINI maps PEmpresa to and, only if its Empresa table
    ''' has a row, runs an UPDATE with no WHERE clause, so every row of Empresa receives the new
    ''' code and, when given, the names.
    ''' </summary>
    Public Sub AtualizaEmpresa(ByVal PEmpresa, ByVal Pnome, ByVal PNomeAbreviado)

        Dim dbGP As DAODatabase = Nothing
        Dim dbGPODBC As DAODatabase = Nothing
        Dim BancoDadosINI As String = ""

        ' Failures do not raise from here on; the code checks Err.Number after risky steps and
        ' closes the ODBC connection on each early exit.
        On Error Resume Next

        Err.Number = 0

        BancoDadosINI = TraduzBancoDadosINI(PEmpresa, "")

        VB6Methods.DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)

        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(BancoDadosINI), "ODBC", dbGPODBC) Then
            Exit Sub
        End If

        ' In DAO a QueryTimeout of 0 means queries never time out.
        dbGPODBC.QueryTimeout = 0
        If Err.Number <> 0 Then
            dbGPODBC.Close()
            Exit Sub
        End If

        If Err.Number <> 0 Then
            dbGPODBC.Close()
            Exit Sub
        End If

        ' This SELECT serves only to test whether Empresa holds any row before updating.
        glbSQL = "Select * from Empresa"

        'abre recordset e path como parametros
        If Not supCreateRecordset(glbSQL, 0, dbGP, dbGPODBC, TipoRecordset.ODBC_DAO, glbPlataforma) Then
            dbGPODBC.Close()
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then

            ' With an empty Pnome only the code is rewritten and the stored names stay as they
            ' are, e.g. PEmpresa 7 gives "UPDATE Empresa SET CdEmpresa = 7".
            If Pnome = "" Then
                glbSQL = "UPDATE Empresa SET "
                glbSQL = glbSQL & "CdEmpresa = " & PEmpresa
            Else
                glbSQL = "UPDATE Empresa SET "
                glbSQL = glbSQL & "CdEmpresa = " & PEmpresa
                glbSQL = glbSQL & ",nmEmpresa = """ & supDuplicaAspas(CStr(Pnome)) & """"
                glbSQL = glbSQL & ",naEmpresa = """ & supDuplicaAspas(CStr(PNomeAbreviado)) & """"
            End If

            'abre recordset e path como parametros
            If Not supCreateRecordset(glbSQL, 0, dbGP, dbGPODBC, TipoRecordset.ODBC_Execute, glbPlataforma) Then
            End If


        End If

        ' The snapshot from the SELECT is closed whether or not the update ran.
        glbSnapShot.Close()
        dbGPODBC.Close()

    End Sub

    ''' <summary>
    ''' Walks the distinct users of Usuariolocal in the company database and deletes that user's
    ''' local rows when the main database's Usuario table has no matching cdUsuario; the outer loop
    ''' uses its own rs because the inner lookup refills glbSnapShot.
    ''' </summary>
    Public Sub ConsisteUsuario()

        Dim rs As DAORecordset = Nothing

        glbSQL = "Select distinct cdUsuario From Usuariolocal"
        'abre recordset e path como parametros
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs) Then
            Exit Sub
        End If

        Do While Not rs.EOF
            glbSQL = "Select * from usuario where cdUsuario = " & _
                     rs("cdusuario").Value

            'abre recordset e path como parametros
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma) Then

                ' EOF here means the user is gone from Usuario, so the local rows are removed.
                If glbSnapShot.EOF Then

                    glbSQL = "Delete from Usuariolocal where cdUsuario = " & _
                         rs("cdusuario").Value

                    'abre recordset e path como parametros
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ODBC_Execute, glbPlataforma) Then
                    End If

                End If

                ' Closed on both branches so the next iteration can reuse glbSnapShot.
                glbSnapShot.Close()

            End If

            rs.MoveNext()

        Loop

        rs.Close()

    End Sub

    ''' <summary>
    ''' Returns True (-1 as a Short) only when the company database exists on the server and the
    ''' first Empresa row has CdEmpresa equal to PEmpresa and a trimmed NaEmpresa equal to the
    ''' trimmed PDescricao; otherwise it stays False (0).
    ''' </summary>
    Public Function EmpresaHabilitada(ByVal PEmpresa, ByVal PDescricao) As Short

        Dim dbGP As DAODatabase = Nothing
        Dim dbGPODBC As DAODatabase = Nothing
        Dim BancoDados As String = ""

        EmpresaHabilitada = False

        On Error Resume Next

        Err.Number = 0

        BancoDados = TraduzBancoDadosINI(PEmpresa, "")

        ' Both sides are upper-cased, so the name match in the server catalog ignores case.
        glbSQL = "select * from master.dbo.sysdatabases where upper(name) = '" & UCase(BancoDados) & "'"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma) Then
        End If

        ' No matching database name means the company is not enabled and the function returns
        ' False.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            dbGP.Close()
            Exit Function
        End If

        glbSnapShot.Close()

        VB6Methods.DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)

        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(BancoDados), "ODBC", dbGPODBC) Then
            Exit Function
        End If

        dbGPODBC.QueryTimeout = 0

        If Err.Number <> 0 Then
            dbGPODBC.Close()
            Exit Function
        End If

        glbSQL = "Select * from Empresa"

        If Not supCreateRecordset(glbSQL, 128, dbGP, dbGPODBC, TipoRecordset.ODBC_DAO, glbPlataforma) Then
        End If

        If Err.Number <> 0 Then
            dbGPODBC.Close()
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ' Both sides get the same padding, 45 minus the trimmed length of PDescricao, so the
            ' padding cancels; e.g. " ABC " trims to "ABC", both sides gain 42 spaces and the test
            ' reduces to trimmed equality.
            If (glbSnapShot("CdEmpresa").Value = PEmpresa) And (Trim(glbSnapShot("NaEmpresa").Value) & Space(45 - VB6Methods.Len6(Trim(PDescricao))) = Trim(PDescricao) & Space(45 - VB6Methods.Len6(Trim(PDescricao)))) Then
                EmpresaHabilitada = True
            End If
        End If

        glbSnapShot.Close()
        dbGPODBC.Close()

    End Function

    ''' <summary>
    ''' Chooses glbCdEmpresa and sets the MDI caption. The user's preferred company wins if it is in
    ''' RolEmpresas and PermissaoEmpresa allows it. Otherwise permissions are seeded or another
    ''' permitted company is stored as the preference and the lookup restarts. With no usable
    ''' preference, Sai_Padrao takes the first permitted company.
    ''' </summary>
    Public Function SelecionaEmpresaMdiPrincipal() As Boolean

        Dim rs As DAORecordset = Nothing
        Dim rs0 As DAORecordset = Nothing
        Dim rs2 As DAORecordset = Nothing

        Dim miCaption As String = ""

' Re-entered after a preference is replaced or permissions are seeded, so the whole lookup runs
' again against the updated tables.
Acha_Empresa:

        glbSQL = "SELECT * from Usuario where CdUsuario = " & glbCdUsuario

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs2) Then
            GoTo Erro_Empresa
        End If

        If Not rs2.EOF Then

            ' A preference of zero or less means none was stored, which falls through to
            ' Sai_Padrao.
            If rs2("cdempresapreferencia").Value > 0 Then
                glbSQL = "SELECT * from RolEmpresas where CdEmpresa = " & rs2("cdempresapreferencia").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs0) Then
                    GoTo Erro_Empresa
                End If

                If Not rs0.EOF Then
                    glbSQL = "SELECT * from PermissaoEmpresa where CdUsuario = " & glbCdUsuario & _
                    " And CdEmpresa = " & rs2("cdempresapreferencia").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs) Then
                        GoTo Erro_Empresa
                    End If

                    If Not rs.EOF Then
                        glbSQL = "SELECT * from RolEmpresas where CdEmpresa = " & rs2("cdempresapreferencia").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs0) Then
                            GoTo Erro_Empresa
                        End If

                        If Not rs0.EOF Then
                            glbCdEmpresa = rs0("CdEmpresa").Value

                            If Err.Number <> 0 Then
                                GoTo Sai_Padrao
                            End If

                            ' Caption example: glbCaption "X ", company 12 and NaEmpresa "ACME"
                            ' give "X 0012-ACME" after trimming.
                            miCaption = Trim(glbCaption & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "-" & rs0("NaEmpresa").Value)
                            mdiPrincipal.Caption = "GP - Gestão de Pessoal - " & miCaption

                        Else
                            supSMsgBox("Acesso negado, você não está habilitado em nenhuma empresa", vbExclamation + vbOKOnly)
                            rs0.Close()
                            rs.Close()
                            SelecionaEmpresaMdiPrincipal = False
                            Exit Function
                        End If
                    Else

                        ' VerificaAcessoEmpresa returns nonzero only after granting every user
                        ' every company, so the retry then finds permission for the same
                        ' preference.
                        If VerificaAcessoEmpresa() Then
                            rs2.Close()
                            rs0.Close()
                            rs.Close()
                        Else
                            rs0.Close()
                            rs.Close()

                            ' Excludes the preference that just failed and orders by code, so the
                            ' lowest other permitted company becomes the new preference.
                            glbSQL = "SELECT * from PermissaoEmpresa where CdUsuario = " & _
                            glbCdUsuario & _
                            " And CdEmpresa <> " & rs2("cdempresapreferencia").Value & _
                            " order by cdEmpresa"

                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma) Then
                                GoTo Erro_Empresa
                            End If

                            If Not glbSnapShot.EOF Then

                                glbCdEmpresa = glbSnapShot("CdEmpresa").Value

                                GravaPreferenciadoUsuario()

                            Else
                                supSMsgBox("Acesso negado, você não está habilitado para esta empresa", vbExclamation + vbOKOnly)
                                ' This denial path returns True, unlike the other denials in this
                                ' function.
                                SelecionaEmpresaMdiPrincipal = True
                                Exit Function
                            End If

                        End If

                        GoTo Acha_Empresa
                    End If
                Else
                    GoTo Sai_Padrao
                End If
            Else
                GoTo Sai_Padrao
            End If
        Else
            GoTo Sai_Padrao
        End If

        GoTo Fecha_Empresa

' Fallback path: RolEmpresas must be non-empty, then the user's permissions are walked in code
' order and the first one present in RolEmpresas is taken.
Sai_Padrao:

        glbSQL = "Select * from RolEmpresas order by CdEmpresa"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs0) Then
            GoTo Erro_Empresa
        End If

        If rs0.EOF Then

            supSMsgBox("Acesso negado, não existem empresas cadastradas na base de dados!", vbExclamation + vbOKOnly)
            rs0.Close()

            SelecionaEmpresaMdiPrincipal = False

            Exit Function

        Else
            rs0.Close()
        End If

        glbSQL = "Select * from PermissaoEmpresa where cdUsuario = " & _
        glbCdUsuario & _
        " order by cdEmpresa"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs) Then
            GoTo Erro_Empresa
        End If

        If rs.EOF Then
            supSMsgBox("Acesso negado, você não tem permissão de acesso as empresas cadastradas!", vbExclamation + vbOKOnly)
            rs.Close()
            SelecionaEmpresaMdiPrincipal = False
            Exit Function
        Else

            Do While Not rs.EOF

                glbSQL = "Select * from RolEmpresas Where cdEmpresa = " & rs("CdEmpresa").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs0) Then
                    GoTo Erro_Empresa
                End If

                ' Permissions that point to companies missing from RolEmpresas are skipped by
                ' closing rs0 and advancing.
                If Not rs0.EOF Then

                    glbCdEmpresa = rs0("CdEmpresa").Value
                    miCaption = Trim(glbCaption & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "-" & rs0("NaEmpresa").Value)
                    mdiPrincipal.Caption = "GP - Gestão de Pessoal - " & miCaption

                    ' The company found here is saved as the user's preference before the common
                    ' finish.
                    GoTo Sai_Empresa
                Else
                    rs0.Close()
                    rs.MoveNext()
                End If

            Loop

            rs.Close()

            Const msg As String = "As empresas cadastradas na permissão de acesso, não constam no rol de empresas."
            supSMsgBox(msg, vbExclamation + vbOKOnly)
            SelecionaEmpresaMdiPrincipal = False
            Exit Function

        End If

Sai_Empresa:

        GravaPreferenciadoUsuario()

' Common finish, reached only after glbCdEmpresa has been set by one of the paths above. It opens
' the company database and then loads the reference date, main organogram and user number.
Fecha_Empresa:

        rs0.Close()
        rs.Close()
        rs2.Close()

        Call Abre_DataBaseEmpresa()

        glbDtRef = LeDataReferencia()
        ' The reference date is shown as month/year, e.g. "03/2024", in the status bar panel keyed
        ' "DataRef".
        mdiPrincipal.stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
        glbcdOrganogramaPrincipal = CShort(BuscaOrganogramaPrincipal())
        glbNrUsuario = funUsuarioSistema()

        SelecionaEmpresaMdiPrincipal = True
        Exit Function

' Reached when a query fails; the return value is never set on this path, so the Boolean result
' stays False.
Erro_Empresa:

        On Error Resume Next

        supSMsgBox("Ocorreu erro no acesso a base de dados. " & supRetornaErroTraduzido(Err, True), vbExclamation + vbOKOnly)

        rs0.Close()
        rs.Close()

    End Function

    ''' <summary>
    ''' Acts only when PermissaoEmpresa is completely empty and RolEmpresas has rows. It then
    ''' inserts one permission per user and company pair, e.g. 3 companies and 4 users give 12
    ''' inserts, and returns True. Every other path returns 0.
    ''' </summary>
    Public Function VerificaAcessoEmpresa() As Short

        VerificaAcessoEmpresa = 0

        Dim rs As DAORecordset = Nothing
        Dim rs2 As DAORecordset = Nothing

        glbSQL = "SELECT * from PermissaoEmpresa"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs) Then
            Exit Function
        End If

        ' Any existing permission row, for any user, leaves the table untouched.
        If Not rs.EOF Then
            rs.Close()
            Exit Function
        Else
            rs.Close()
        End If

        glbSQL = "SELECT * from RolEmpresas"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs) Then
            Exit Function
        End If

        If rs.EOF Then
            rs.Close()
            Exit Function
        End If

        Do While Not rs.EOF

            ' Usuario is reopened for each company so rs2 starts again from the first user.
            glbSQL = "SELECT * from Usuario"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_DAO, glbPlataforma, rs2) Then
                Exit Function
            End If

            Do While Not rs2.EOF
                glbSQL = "INSERT INTO PermissaoEmpresa ("
                glbSQL = glbSQL & "CdUsuario, "
                glbSQL = glbSQL & "CdEmpresa) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & rs2("cdusuario").Value
                glbSQL = glbSQL & ", " & rs("CdEmpresa").Value
                glbSQL = glbSQL & ")"

                ' A failed insert exits with 0, keeping the rows already inserted.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ODBC_Execute, glbPlataforma) Then
                    Exit Function
                End If

                rs2.MoveNext()
            Loop

            rs2.Close()

            rs.MoveNext()

        Loop

        rs.Close()

        supSMsgBox("Não havia usuários com permissão de acesso a empresa, foi incluído permissão de acesso a todas as empresas a todos os usuários! ", vbExclamation)

        VerificaAcessoEmpresa = True

    End Function

End Module

''' <summary>
''' Mirrors the Win32 extended version-info layout. szCSDVersion is a reference-type fixed string
''' that exists only after InitializeUDT, so default-constructed copies hold Nothing there.
''' </summary>
Public Structure OSVERSIONINFOEX
    Implements ICloneable

    Dim dwOSVersionInfoSize As Integer
    Dim dwMajorVersion As Integer
    Dim dwMinorVersion As Integer
    Dim dwBuildNumber As Integer
    Dim dwPlatformId As Integer
    Dim szCSDVersion As VB6FixedString
    Dim wServicePackMajor As Short
    Dim wServicePackMinor As Short
    Dim wSuiteMask As Short
    Dim wProductType As Byte
    Dim wReserved As Byte

    ''' <summary>
    ''' The argument is ignored; VB.NET structures cannot declare a parameterless Sub New, so this
    ''' overload exists to run InitializeUDT.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        szCSDVersion = New VB6FixedString(128)
    End Sub

    ''' <summary>
    ''' Assigning Me copies the value fields, while the fixed-string field would still refer to the
    ''' same object, so it is replaced with its own clone.
    ''' </summary>
    Public Function Clone() As OSVERSIONINFOEX
        Dim copia As OSVERSIONINFOEX = Me
        copia.szCSDVersion = szCSDVersion.Clone()
        Return copia
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure

''' <summary>
''' Mirrors the Win32 OFSTRUCT used when opening files. The path buffer is marshalled inline as a
''' fixed 129-byte array.
''' </summary>
Public Structure OFSTRUCT
    Implements ICloneable

    Dim cBytes As Byte
    Dim fFixedDisk As Byte
    Dim nErrCode As Short
    Dim Reserved1 As Short
    Dim Reserved2 As Short
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=129, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U1)> Dim szPathName() As Byte

    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    Public Sub InitializeUDT()
        ' An upper bound of 128 yields 129 elements, matching SizeConst:=129 so marshalling finds
        ' the expected length.
        szPathName = New Byte(128) {}
    End Sub

    Public Function Clone() As OFSTRUCT
        Dim copia As OFSTRUCT = Me
        ' The byte array is copied so the clone and the original do not share one path buffer.
        copia.szPathName = VB6Support.CloneArray6(Of Byte)(szPathName, False)
        Return copia
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
