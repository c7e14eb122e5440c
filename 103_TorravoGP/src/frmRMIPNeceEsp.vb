' Maintains the RMIP_Necessidades_Especiais table, in which each numeric code has a description.
' Leaving the code field or choosing a row from the lookup loads the record, Grava inserts or
' updates it, and Exclui deletes it after checking the RMIP_Necessidades_Especiais_GP (De/Para)
' table for references. The queries share the module globals glbSQL and glbSnapShot. Each write
' runs inside supBeginTrans, and a -1 from supCreateRecordset commits it. The form is cleared
' after every write.
Imports SULibrary
Imports VBLibrary

Friend Class frmRMIPNeceEsp

    ''' <summary>
    ''' Deletion is allowed only when the De/Para table has no row with this code, in which case the
    ''' user is warned. The result starts as True and changes only when the query returns -1.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parcdNecessidadesEspeciais As Short) As Boolean

        Dim rsttmp As VBLibrary.DAORecordset
        Dim strSQL As String
        Dim lngResposta As Integer
        Dim blnPodeExcluir As Boolean = True

        strSQL = "Select Top 1 cdNecessidadesEspeciais " & _
        "from RMIP_Necessidades_Especiais_GP " & _
        "where cdNecessidadesEspeciais = " & parcdNecessidadesEspeciais

        ' rsttmp is passed as the last argument and receives the recordset, so this check leaves
        ' the shared glbSnapShot alone.
        lngResposta = modSUSQL.supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, _
        TipoRecordset.snapHistorico, modSUSQL.glbPlataforma, rsttmp)

        If lngResposta = -1 Then

            ' For example, one referencing row gives a RecordCount of 1, which sets blnPodeExcluir
            ' to False and shows the message.
            blnPodeExcluir = rsttmp.RecordCount = 0

            If Not blnPodeExcluir Then
                modSULIB.supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", vbExclamation)
            End If

            rsttmp.Close()

        End If

        funPodeExcluir = blnPodeExcluir

    End Function

    ''' <summary>
    ''' Fills the globals that describe the lookup (title, table, columns, return fields and SQL)
    ''' and then opens supConsultaTabela. Platform 1 passes the DAO database name, and any other
    ''' platform passes the ODBC connect string.
    ''' </summary>
    Private Sub mskcdNecessidadesEspeciais_ButtonClick() Handles mskcdNecessidadesEspeciais.ButtonClick

        Try

            VB6Methods.DoEvents6()

            If modSUSQL.glbPlataforma = 1 Then
                modSUSQL.glbConnect = ""
                glbNomeDatabase = modComum.glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Necessidades Especiais"
            glbNomeTabela = "RMIP_Necessidades_Especiais"
            glbCampo = "[cdNecessidadesEspeciais][dsNecessidadesEspeciais]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdNecessidadesEspeciais dsNecessidadesEspeciais"
            glbSQL = "select * from RMIP_Necessidades_Especiais " & _
            "order by dsNecessidadesEspeciais asc"

            supConsultaTabela("", Nothing)

            ' The two supRetiraRetorno calls run in the order of glbRetorno, code first and then
            ' description. glbItemSelect is cleared so a later lookup does not reuse the same
            ' selection.
            If glbItemSelect <> "" Then

                mskcdNecessidadesEspeciais.Text = supRetiraRetorno()
                mskDesNeEsp.Text = supRetiraRetorno()

                glbItemSelect = ""

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Reuses the shared glbSQL and glbSnapShot and returns True when at least one row matches. If
    ''' supCreateRecordset does not return -1, it restores the mouse pointer and returns the default
    ''' False.
    ''' </summary>
    Private Function funExisteCodigo(ByVal parcdNecessidadesEspeciais As Short) As Boolean

        Dim lngResposta As Integer

        modSULIB.glbSQL = "Select Top 1 cdNecessidadesEspeciais " & _
        "from RMIP_Necessidades_Especiais " & _
        "where cdNecessidadesEspeciais = " & parcdNecessidadesEspeciais

        lngResposta = modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, _
        TipoRecordset.snapHistorico, modSUSQL.glbPlataforma)

        If lngResposta <> -1 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        funExisteCodigo = Not modSUSQL.glbSnapShot.EOF

    End Function

    ''' <summary>
    ''' A code of "0" goes straight to LeituraTCE without supValidaCampo or supCampoPreenchido. Any
    ''' other value must pass both checks before the record is read.
    ''' </summary>
    Private Sub mskcdNecessidadesEspeciais_Leave() Handles mskcdNecessidadesEspeciais.Leave

        Try

            If mskcdNecessidadesEspeciais.Text = "0" Then
                LeituraTCE()
                Exit Sub
            End If

            If Not supValidaCampo(mskcdNecessidadesEspeciais) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdNecessidadesEspeciais) Then
                Exit Sub
            End If

            LeituraTCE()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskDesNeEsp_Leave() Handles mskDesNeEsp.Leave

        Try

            If Not supValidaCampo(mskDesNeEsp) Then
                Exit Sub
            End If

            ' The result is not used because nothing follows in this handler.
            supCampoPreenchido(mskDesNeEsp)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in this order: filled code (skipped for "0"), user confirmation (declining clears
    ''' the form), De/Para references, authorization, and finally the DELETE inside a transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim lngResposta As Integer

        On Error GoTo Exclui_Err

        If mskcdNecessidadesEspeciais.Text = "0" Then

        Else

            If Not supCampoPreenchido(mskcdNecessidadesEspeciais) Then

                Exit Sub

            End If

        End If

        If Not supConfirmaExclusao() Then

            supLimpaForm(Me)

            Exit Sub

        End If

        If Not funPodeExcluir(mskcdNecessidadesEspeciais.Text) Then

            Exit Sub

        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        ' A -1 commits and any other result rolls back. The form is cleared in both cases.
        supBeginTrans()

        glbSQL = "DELETE FROM RMIP_Necessidades_Especiais " & _
        "WHERE cdNecessidadesEspeciais = " & CShort(mskcdNecessidadesEspeciais.Text)

        lngResposta = modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, _
        TipoRecordset.snapExecutaSQL, modSUSQL.glbPlataforma)

        If lngResposta <> -1 Then
            supRollback()
        Else
            supCommitTrans()
        End If

        supLimpaForm(Me)

        Exit Sub

Exclui_Err:

        ' A result of 1 resumes at the statement that failed. A result of 2 clears the form and
        ' resets the pointer. Any other value simply leaves the sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Select

    End Sub


    ''' <summary>
    ''' After the filled and authorization checks, funExisteCodigo runs inside the transaction and
    ''' picks UPDATE for an existing code or INSERT for a new one. CShort raises an error for
    ''' non-numeric text or values outside the Short range, which jumps to Grava_Err.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim lngResposta As Integer

        On Error GoTo Grava_Err

        If mskcdNecessidadesEspeciais.Text = "0" Then


        Else

            If Not supCampoPreenchido(mskcdNecessidadesEspeciais) Then
                Exit Sub
            End If

        End If


        If Not supCampoPreenchido(mskDesNeEsp) Then
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        supBeginTrans()

        If Not funExisteCodigo(CShort(mskcdNecessidadesEspeciais.Text)) Then

            glbSQL = "INSERT INTO RMIP_Necessidades_Especiais (" & _
            "cdNecessidadesEspeciais, " & _
            "dsNecessidadesEspeciais) VALUES ("

            glbSQL = glbSQL & CShort(mskcdNecessidadesEspeciais.Text) & ", "
            ' The description is wrapped in double quotes after supDuplicaAspas. For example, code
            ' 5 with the text Visual builds VALUES (5, "Visual").
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(mskDesNeEsp.Text) & Chr(34) & ")"
        Else

            glbSQL = "UPDATE RMIP_Necessidades_Especiais SET "
            glbSQL = glbSQL & "dsNecessidadesEspeciais = " & Chr(34) & supDuplicaAspas(mskDesNeEsp.Text) & Chr(34)
            glbSQL = glbSQL & " WHERE cdNecessidadesEspeciais = " & CShort(mskcdNecessidadesEspeciais.Text)

        End If

        lngResposta = modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, _
        TipoRecordset.snapExecutaSQL, modSUSQL.glbPlataforma)

        If lngResposta <> -1 Then
            supRollback()
        Else
            supCommitTrans()
        End If

        supLimpaForm(Me)

        Exit Sub

Grava_Err:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Inicializacao_de_Campos()
            ' Re-enables the code box that LeituraTCE locked, then returns focus to it with
            ' supVoltaCampo.
            mskcdNecessidadesEspeciais.Enabled = True
            supVoltaCampo(mskcdNecessidadesEspeciais)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Load()

        Try

            ' Standard properties are applied before LimpaFormNovo resets the form.
            ajustaPropriedadesPadrao(Me)
            LimpaFormNovo(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Both Grava and Exclui stay disabled until LeituraTCE enables them again.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        VB6Methods.DoEvents6()

        mskcdNecessidadesEspeciais.Text = ""
        mskDesNeEsp.Text = ""

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

    End Sub

    Private Sub LeituraTCE()
        Dim lngResposta As Integer

        ' Grava is enabled before the read, so a code with no row can still be saved as a new
        ' record.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        ' The code box is locked so the key cannot change while the loaded record is being edited.
        mskcdNecessidadesEspeciais.Enabled = False

        glbSQL = "SELECT * FROM RMIP_Necessidades_Especiais " & _
          "where cdNecessidadesEspeciais = " & IIf(mskcdNecessidadesEspeciais.Text = "", 0, mskcdNecessidadesEspeciais.Text)

        lngResposta = modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, _
        TipoRecordset.snapHistorico, modSUSQL.glbPlataforma)

        If lngResposta <> -1 Then
            Exit Sub
        End If

        ' When no row is found, the description keeps whatever text it has and Exclui stays
        ' disabled.
        If modSUSQL.glbSnapShot.EOF Then
            modSUSQL.glbSnapShot.Close()
            Exit Sub
        End If

        mskDesNeEsp.Text = modSUSQL.glbSnapShot("dsNecessidadesEspeciais").Value
        ' Exclui is enabled only here, after a row has been found, and only if supPermiteExclusao
        ' allows it.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        modSUSQL.glbSnapShot.Close()


    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
