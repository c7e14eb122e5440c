' Copies one company's registration into a destination company code, checks the destination code
' and payroll month typed on the form, compacts a company's database file, and picks the working
' company again. IncluiRolEmpresas reads the source row of RolEmpresas (locEmpresaOrigem), inserts
' or updates the destination row, then replaces the destination's PermissaoEmpresa rows with the
' source's users. The form-level locTipoProcesso decides whether names come from the source row
' ("d") or from the destination text boxes, and Limpa_Form resets it to a blank. The shared
' recordset snpPermissaoEmpresa is reused by IncluiRolEmpresas and SelecionaEmpresa, and
' SelecionaEmpresa ends by calling DefineGlbDataBaseEmpresa.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrGeracaoEmpresa
    Inherits SUControlador

    ''' <summary>
    ''' Any failure, whether a raised error or a supCreateRecordset call returning False, jumps to
    ''' the label handler at the end. A nonzero PInstala also grants the current user access to the
    ''' destination company.
    ''' </summary>
    Private Sub IncluiRolEmpresas(ByVal PInstala As Short)

        Dim locRolEmpresas As DAORecordset
        Dim locNome As String
        Dim locNmFantasia As String
        Dim locSQL As String

        locNome = ""
        locNmFantasia = ""

        Err.Number = 0
        On Error GoTo Erro_IncluiRolEmpresas

        locSQL = "Select * from RolEmpresas where cdEmpresa = " & locEmpresaOrigem
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, locRolEmpresas) Then
            GoTo Erro_IncluiRolEmpresas
        End If

        Dim locAux As String = ""
        ' A missing source row leaves both names blank, so the "d" mode then writes empty names.
        If locRolEmpresas.EOF Then
            locNome = ""
            locNmFantasia = ""
        Else
            'Nome da empresa
            locNome = locRolEmpresas!NmEmpresa.Value
            ' The InStr test keeps a copy of a copy from getting the marker twice. Example: "ACME"
            ' is padded with 41 spaces to 45 characters, then characters 38 to 44 become
            ' "(Cópia)". The result is ACME, 33 spaces, "(Cópia)" and one trailing space. A name
            ' longer than 37 characters has its own characters from position 38 overwritten.
            If InStr(locNome, "(Cópia)") = 0 Then
                locAux = locNome & Space(45 - VB6Methods.Len6(locNome))
                Mid(locAux, 38, 7) = "(Cópia)"
                locNome = locAux
            End If

            'Nome de fantasia
            locNmFantasia = locRolEmpresas!NaEmpresa.Value

        End If

        ' The same variable is reopened just below for the destination code, so it is closed
        ' first.
        locRolEmpresas.Close()

        ' Val turns the masked text into a number, and empty text gives 0.
        locSQL = "Select * from RolEmpresas where cdEmpresa = " & Val(mskCdEmpresaDestino.Text)
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, locRolEmpresas) Then
            GoTo Erro_IncluiRolEmpresas
        End If

        ' No destination row means an INSERT is built. Otherwise an UPDATE of the existing row is
        ' built.
        If locRolEmpresas.EOF Then
            'Insere instrução de insert
            locSQL = "INSERT INTO RolEmpresas ("
            locSQL &= "cdEmpresa, "
            locSQL &= "nmEmpresa, "
            locSQL &= "NaEmpresa) "
            locSQL &= "VALUES ("
            locSQL &= Val(mskCdEmpresaDestino.Text)

            If locTipoProcesso = "d" Then
                ' Each text value is wrapped in double quotes after passing through
                ' supDuplicaAspas, so a quote inside a name cannot end the literal.
                locSQL &= ", """ & supDuplicaAspas(locNome) & """"
            Else
                locSQL &= ", """ & supDuplicaAspas(txtNmEmpresaDestino.Text) & """"
            End If

            If locTipoProcesso = "d" Then
                locSQL &= ", """ & supDuplicaAspas(locNmFantasia) & """"
            Else
                locSQL &= ", """ & supDuplicaAspas(txtNaEmpresaDestino.Text) & """"
            End If

            locSQL &= ")"
        Else
            locSQL = "UPDATE RolEmpresas SET "
            locSQL &= "cdEmpresa = " & Val(mskCdEmpresaDestino.Text)

            If locTipoProcesso = "d" Then
                locSQL &= ", nmEmpresa = """ & supDuplicaAspas(locNome) & """"
            Else
                locSQL &= ", nmEmpresa = """ & supDuplicaAspas(txtNmEmpresaDestino.Text) & """"
            End If

            If locTipoProcesso = "d" Then
                locSQL &= ", NaEmpresa = """ & supDuplicaAspas(locNmFantasia) & """"
            Else
                locSQL &= ", NaEmpresa = """ & supDuplicaAspas(txtNaEmpresaDestino.Text) & """"
            End If

            locSQL &= " WHERE "
            ' The WHERE clause uses the code read back from the destination row, which is the same
            ' code that is being set.
            locSQL &= "CdEmpresa = " & locRolEmpresas!CdEmpresa.Value
        End If

        ' SQL_UPDATE runs the built statement without returning a recordset, and the destination
        ' recordset is closed on both outcomes.
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_UPDATE, glbPlataforma) Then
            locRolEmpresas.Close()
            GoTo Erro_IncluiRolEmpresas
        End If

        locRolEmpresas.Close()

        'Deleta permissão de acesso
        locSQL = "Delete from PermissaoEmpresa where cdEmpresa = " & Val(mskCdEmpresaDestino.Text)
        ' The old destination permissions are removed first. Without this, the copy loop below
        ' would add to them and could create duplicate user rows.
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_UPDATE, glbPlataforma) Then
            GoTo Erro_IncluiRolEmpresas
        End If

        locSQL = "Select * from PermissaoEmpresa where cdEmpresa = " & locEmpresaOrigem
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, snpPermissaoEmpresa) Then
            GoTo Erro_IncluiRolEmpresas
        End If

        ' One INSERT runs per user who has access to the source company, giving each of them the
        ' same access to the destination.
        While Not snpPermissaoEmpresa.EOF

            locSQL = "INSERT INTO PermissaoEmpresa ("
            locSQL &= "cdUsuario, "
            locSQL &= "cdEmpresa) "
            locSQL &= "VALUES ("
            locSQL &= snpPermissaoEmpresa!cdusuario.Value
            locSQL &= ", " & Val(mskCdEmpresaDestino.Text)
            locSQL &= ")"

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_UPDATE, glbPlataforma) Then
                snpPermissaoEmpresa.Close()
                GoTo Erro_IncluiRolEmpresas
            End If

            snpPermissaoEmpresa.MoveNext()
        End While

        snpPermissaoEmpresa.Close()

        ' PInstala is a Short used as a condition, so any nonzero value counts as true.
        If PInstala Then
            'Coloca o usuário que realizou o processo na empresa de destino caso o mesmo não tenha permissão de acesso e caso a rolempresa não esteja vazia
            locSQL = "Select * from PermissaoEmpresa where cdEmpresa = " & locEmpresaOrigem & " and cdUsuario = " & glbCdUsuario
            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, snpPermissaoEmpresa) Then
                GoTo Erro_IncluiRolEmpresas
            End If

            If snpPermissaoEmpresa.EOF Then
                locSQL = "INSERT INTO PermissaoEmpresa ("
                locSQL &= "cdUsuario, "
                locSQL &= "cdEmpresa) "
                locSQL &= "VALUES ("
                locSQL &= glbCdUsuario
                locSQL &= ", " & Val(mskCdEmpresaDestino.Text)
                locSQL &= ")"

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_UPDATE, glbPlataforma) Then
                    GoTo Erro_IncluiRolEmpresas
                End If
            End If

            snpPermissaoEmpresa.Close()
        End If

        Exit Sub

Erro_IncluiRolEmpresas:
        ' supVerificaErro returning 1 resumes at the failing statement. Returning 2 clears the
        ' form and restores the cursor. Any other value leaves the sub without further action.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub


    ''' <summary>
    ''' Returns the form to a fresh entry state: a blank process type, editable destination fields,
    ''' the warning hidden, Instala on and Seleciona off. codigoFiliaEmpresa is reset to 0.
    ''' </summary>
    Private Sub Limpa_Form()

        Try
            locTipoProcesso = " "

            grdSelecionaEmpresa.RowIndex = 0
            txtNmEmpresaDestino.Enabled = True
            txtNaEmpresaDestino.Enabled = True
            mskCdEmpresaDestino.Enabled = True
            lblAviso.Visible = False
            pnlAviso.Visible = False

            mskCdEmpresaDestino.Text = ""

            txtNmEmpresaDestino.Text = ""
            txtNaEmpresaDestino.Text = ""

            sbbButtonBar.Buttons("Instala").Enabled = True
            sbbButtonBar.Buttons("Seleciona").Enabled = False

            codigoFiliaEmpresa = 0


            ' Focus is moved only when the field can take it.
            If mskCdEmpresaDestino.Enabled And mskCdEmpresaDestino.Visible Then
                supVoltaCampo(mskCdEmpresaDestino)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The code is zero-padded to four digits before validation, so "7" becomes "0007". An empty
    ''' result becomes "0" and skips the duplicate check. A code already present in the company grid
    ''' is rejected and focus is returned to the field.
    ''' </summary>
    Public Sub mskCdEmpresaDestino_Leave()

        Try

            '-->leave do campo de codigo do item
            mskCdEmpresaDestino.Text = VB6Methods.Format6(mskCdEmpresaDestino.Text, "0000", 0, 0)

            If Not supValidaCampo(mskCdEmpresaDestino) Then
                Exit Sub
            End If

            If mskCdEmpresaDestino.Text = "" Then
                mskCdEmpresaDestino.Text = "0"
                Exit Sub
            End If

            'Se não estiver no método de alteração deve-se verificar se já existe o mesmo código cadastrado. 
            If ProcuraNoGrid(mskCdEmpresaDestino) <> 0 Then
                supSMsgBox("Empresa já existente.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskCdEmpresaDestino)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The payroll month is required, must form a valid date as its first day, and must not be
    ''' earlier than month 01 of year 1753.
    ''' </summary>
    Public Sub mskDtFolha_Leave()

        Try

            If Not supValidaCampo(mskDtFolha) Then
                Exit Sub
            End If

            If mskDtFolha.Text = "" Then
                supSMsgBox("Falta informar a data da folha de pagamento.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskDtFolha)
                Exit Sub
            End If

            ' The check builds "01/mm/yyyy" from the formatted text, so only the month and year
            ' matter.
            If Not VB6Methods.IsDate6("01/" & VB6Methods.Format6(mskDtFolha.FormattedText, "mm/yyyy", 0, 0)) Then
                supSMsgBox("Data inválida.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskDtFolha)
                Exit Sub
            End If

            ' Both sides are six-digit yyyymm strings, so a text comparison orders them the same
            ' way as the months themselves.
            If VB6Methods.Format6(mskDtFolha.FormattedText, "yyyymm", 0, 0) < "175301" Then
                supSMsgBox("Data inválida.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskDtFolha)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The parameter hides the form field of the same name. True assigned to a Short becomes -1, so
    ''' callers should test for nonzero rather than for 1.
    ''' </summary>
    Private Function ProcuraNoGrid(ByVal mskCdEmpresaDestino As Object) As Short

        ProcuraNoGrid = 0
        If lofEmpresas.Dados.LocateWhere("CdEmpresa = " & mskCdEmpresaDestino.Text, True) Then
            ProcuraNoGrid = True
        End If

    End Function

    ''' <summary>
    ''' Compacts GPcetil.MDB in the company's four-digit folder, so company 12 uses "0012". The path
    ''' gets a backslash only when glbPathDatabase lacks one. On Error Resume Next lets every file
    ''' step run even when a file is missing.
    ''' </summary>
    Private Sub ReorganizaBancoEmpresa(ByVal PEmpresa As Object)

        On Error Resume Next

        VB6Methods.DoEvents6()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Any old BAK is removed so the rename below has a free target.
        Kill(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.BAK")

        Rename(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.MDB",
            glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.BAK")

        ' Err is cleared so that only a compaction failure is tested below.
        Err.Number = 0
        VB6Methods.DBEngine6.CompactDatabase(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.BAK",
            glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPX.MDB", Nothing, Nothing, Nothing)

        If Err.Number > 0 Then
            ' When compaction fails, the BAK is renamed back to GPcetil.MDB, restoring the
            ' original file, and the lock file is removed.
            Rename(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.BAK",
                glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.MDB")
            Kill(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPX.LDB")
        Else
            ' When compaction succeeds, the compacted GPX.MDB takes the original name, and the
            ' backup and lock file are deleted.
            Rename(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPX.MDB",
                glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.MDB")
            Kill(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPcetil.BAK")
            Kill(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(PEmpresa, "0000", 0, 0) & "\GPX.LDB")

            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub

    ''' <summary>
    ''' Chooses glbCdEmpresa again after the company list has changed, and closes the application
    ''' when no usable company remains.
    ''' </summary>
    Private Sub SelecionaEmpresa()

        Dim i As Short
        Dim j As Short

        Try

            If Not supCreateRecordset("Select * from PermissaoEmpresa", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, snpPermissaoEmpresa) Then Exit Sub


            If Not supCreateRecordset("Select * from RolEmpresas order by CdEmpresa", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, snpRolEmpresas) Then Exit Sub


            ' An empty company list shows a message and ends the program.
            If snpRolEmpresas.EOF Then
                supSMsgBox("Acesso negado, não esta cadastrado nenhuma empresa na lista de empresas.", vbOKOnly + vbExclamation)
                snpRolEmpresas.Close()
                VB6Methods.ApplicationExit6()
                End
            End If

            ' The first code in order is the default until the checks below replace it.
            glbCdEmpresa = snpRolEmpresas!CdEmpresa.Value

            ' MoveNext followed by an EOF test tells a single company apart from several.
            snpRolEmpresas.MoveNext()
            If Not snpRolEmpresas.EOF Then
                snpRolEmpresas.MoveFirst()
                ' j counts companies this user can access and i counts those it cannot.
                ' glbCdEmpresa ends on the last company without access, if there is one.
                While Not snpRolEmpresas.EOF

                    If Not supCreateRecordset("SELECT * from PermissaoEmpresa where CdUsuario = " & glbCdUsuario & " And CdEmpresa = " & snpRolEmpresas!CdEmpresa.Value, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, snpPermissaoEmpresa) Then Exit Sub

                    If Not snpPermissaoEmpresa.EOF Then
                        j = j + 1
                    Else
                        i = i + 1
                        glbCdEmpresa = snpRolEmpresas!CdEmpresa.Value
                    End If
                    snpRolEmpresas.MoveNext()

                End While

                ' Example: with three companies and access to one, i=2 > j=1, so no company is
                ' chosen and glbCdEmpresa becomes 0.
                If i > j Then
                    supSMsgBox("Você excluiu a empresa onde estava trabalhando. É necessário selecionar uma outra.", vbOKOnly + vbExclamation)
                    glbCdEmpresa = 0
                    snpRolEmpresas.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Else

                    ' glbCdEmpresa here is the first company when i is 0, or otherwise the last
                    ' company found without access. If the user has no permission row for it, the
                    ' program ends.
                    If Not supCreateRecordset("SELECT * from PermissaoEmpresa where CdUsuario = " & glbCdUsuario & " And CdEmpresa = " & glbCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, snpPermissaoEmpresa) Then Exit Sub

                    If snpPermissaoEmpresa.EOF Then
                        supSMsgBox("Você excluiu a última empresa que tinha acesso, portanto o sistema será finalizado.", vbOKOnly + vbExclamation)
                        VB6Methods.ApplicationExit6()
                        End
                    End If

                    Call DefineGlbDataBaseEmpresa()

                End If
            Else
                ' With a single company, that company is chosen only if the user has access to it.
                snpRolEmpresas.MoveFirst()

                If Not supCreateRecordset("SELECT * from PermissaoEmpresa where CdUsuario = " & glbCdUsuario & " And CdEmpresa = " & snpRolEmpresas!CdEmpresa.Value, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQL_SELECT, glbPlataforma, snpPermissaoEmpresa) Then Exit Sub

                If snpPermissaoEmpresa.EOF Then
                    supSMsgBox("Você excluiu a última empresa que tinha acesso, portanto o sistema será finalizado.", vbOKOnly + vbCritical)
                    VB6Methods.ApplicationExit6()
                    End
                Else
                    glbCdEmpresa = snpRolEmpresas!CdEmpresa.Value

                End If
                Call DefineGlbDataBaseEmpresa()

            End If

        Catch ex As Exception
            ' The exception is rethrown to the caller, and Finally still closes the shared
            ' permission recordset.
            Throw ex
        Finally
            snpPermissaoEmpresa.Close()
        End Try

    End Sub


End Class
