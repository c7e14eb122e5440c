' Adds a general-act field to the employee registration form and keeps it in step with the
' TCSPDocumentoLegalGP table. That table links a legal document, keyed by type, year and number,
' to a row of TCSPAtosGeraisAudesp. Init must run first: it creates the frame, label and combo on
' the host form and fills the combo, and every later call uses those controls. Ler selects the
' stored act for the document passed in the container, Gravar inserts or updates the link from the
' combo's selection, Excluir deletes it, and LimparForm clears the selection. Ler and Gravar read
' their query results from the shared glbSnapShot.
Imports GP
Imports VBLibrary
Imports SULibrary

Public Class clsTriggerTCESPAtoLegal
    Implements ITriggerTCE

    ''' <summary>
    ''' Value handed to the host by HeightCamposTCE; nothing else in the class reads it.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 1200

    ''' <summary>
    ''' Host form kept from Init; the frame, label and combo below are added to its control
    ''' collection.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form

    Private WithEvents fraInfoTCESP As VB6Frame
    Private WithEvents lblAtoGeral As VB6Label
    Private WithEvents cboAtoGeral As VB6ComboBox

    ''' <summary>
    ''' Left empty, so events raised through the interface have no effect in this trigger.
    ''' </summary>
    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>Método de inicialização do trigger para cada TCE</summary>
    ''' <param name="parForm">Referência do form de cadastro de funcionário (frmCadastroFuncionarios)</param>
    ''' <remarks>O método torna nulo o elmento referênte ao TCE, ou seja, essa função será chamada na criação da tela</remarks>
    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init


        FORM_ME = parForm

        ' The frame starts at Top 7200; Ler and LimparForm later move it between 6000 and 7200.
        fraInfoTCESP = parForm.Controls6.Add("VB.Frame", "fraInfoTCESP", Nothing)
        With fraInfoTCESP
            .Visible = True
            .Caption = "Informações para o TCE"
            .Top = 7200
            .Left = 190
            .Width = 9555
            .Height = 1095
        End With

        lblAtoGeral = parForm.Controls6.Add("VB.Label", "lblAtoGeral", fraInfoTCESP)
        lblAtoGeral.Visible = True
        lblAtoGeral.Caption = "Ato Geral:"
        lblAtoGeral.Top = 500
        lblAtoGeral.Left = 100
        lblAtoGeral.Width = 3500
        lblAtoGeral.Height = 285
        lblAtoGeral.AutoSize = True

        ' Each entry's ItemData holds the act code, which is what Ler matches and Gravar writes,
        ' so the visible text never reaches the database.
        cboAtoGeral = parForm.Controls6.Add("VB.Combobox", "cboAtoGeral", fraInfoTCESP)
        cboAtoGeral.Visible = True
        cboAtoGeral.Top = lblAtoGeral.Top - 30
        cboAtoGeral.Left = 940
        cboAtoGeral.Width = 4000
        Dim rsAtoGeral As DAORecordset

        ' The list is filled only here, when the form is created. A blank first entry with
        ' ItemData 0 comes before the acts, and a row with code 3 shows as "3 - " followed by its
        ' description, with ItemData 3.
        If modSUSQL.supCreateRecordset("Select * From TCSPAtosGeraisAudesp Order By cdAtoGeral", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsAtoGeral) Then
            cboAtoGeral.AddItem("", -1)
            cboAtoGeral.ItemData(cboAtoGeral.NewIndex) = 0
            While Not rsAtoGeral.EOF
                cboAtoGeral.AddItem(rsAtoGeral("cdAtoGeral").Value & " - " & rsAtoGeral("dsAtoGeral").Value, -1)
                cboAtoGeral.ItemData(cboAtoGeral.NewIndex) = rsAtoGeral("cdAtoGeral").Value
                rsAtoGeral.MoveNext()
            End While
        End If
        rsAtoGeral.Close()

        ' Leaves nothing selected, which Gravar treats as nothing to save.
        cboAtoGeral.ListIndex = -1
    End Sub

    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE

        HeightCamposTCE = HEIGHT_CAMPOS_TCE

    End Function

    ''' <summary>Método de carregaento do trigger para cada TCE</summary>
    ''' <param name="parParametros">Container com as variáveis que serão utilizadas na referência neste método</param>
    Private Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        ' Year and number both giving 0 through Val, whether empty or non-numeric, means no
        ' document is loaded. Only the frame is placed, at 7200 when the form is taller than 8000
        ' and at 6000 otherwise, and the combo keeps its current selection.
        If Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString) = 0 And Val(parParametros.FieldByName("NrDocumentoLegal").AsString) = 0 Then
            If Val(parParametros.FieldByName("Form_Height").AsString) > 8000 Then
                fraInfoTCESP.Top = 7200
            Else
                fraInfoTCESP.Top = 6000
            End If

            Exit Sub
        End If

        glbSQL = "Select * from TCSPDocumentoLegalGP D "
        glbSQL = glbSQL & " Left Join TCSPAtosGeraisAUDESP A ON (A.cdAtoGeral = D.cdAtoGEral)"
        ' The year goes through Val and CInt so only a number reaches the SQL; the number is
        ' trimmed and passed through supDuplicaAspas before being quoted, and since no wildcard is
        ' added, LIKE matches the number as written.
        glbSQL = glbSQL & " WHERE D.DtAnoDocumentoLegal = " & CStr(CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)))
        glbSQL = glbSQL & " AND D.NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)) & """"

        ' The type filter is added only for a positive type code; otherwise any type with that
        ' year and number can match, and the first row returned decides the selection.
        If Val(parParametros.FieldByName("CdTipoDocumentoLegal").AsString) > 0 Then
            glbSQL = glbSQL & " AND D.CdTipoDocumentoLegal = " & CStr(CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))
        End If

        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Looks for the combo entry whose ItemData equals the stored code; a code not in the list
        ' leaves nothing selected.
        If Not glbSnapShot.EOF Then
            cboAtoGeral.ListIndex = -1


            For i As Short = 0 To cboAtoGeral.ListCount - 1

                If cboAtoGeral.ItemData(i) = glbSnapShot("cdAtoGeral").Value Then
                    cboAtoGeral.ListIndex = i
                    Exit For
                End If
            Next
        Else
            cboAtoGeral.ListIndex = -1
        End If

        glbSnapShot.Close()
    End Sub

    ''' <summary>Método de gravação do trigger para cada TCE</summary>
    ''' <param name="parIncluir">Indica se grava novo registro ou altera</param>
    ''' <param name="parParametros">Container com as variáveis que serão utilizadas na referência neste método</param>
    Private Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar

        ' Starts as True so the early exits below report success; only reaching Trata_Erro,
        ' through a runtime error or a failed final statement, returns False.
        Gravar = True

        On Error GoTo Trata_Erro

        ' With no selection nothing is written and the call still succeeds.
        If cboAtoGeral.ListIndex = -1 Then
            Exit Function
        End If

        ' For an edit the row is looked up first; if it is missing the call switches to an insert,
        ' so editing a document never linked before still stores the act.
        If Not parIncluir Then

            glbSQL = "SELECT * FROM TCSPDocumentoLegalGP "
            glbSQL = glbSQL & " WHERE DtAnoDocumentoLegal = " & CStr(CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)))
            glbSQL = glbSQL & " AND NrDocumentoLegal = """ & supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)) & """"
            glbSQL = glbSQL & " AND CdTipoDocumentoLegal = " & CStr(CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))

            If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Function
            End If

            If glbSnapShot.EOF Then
                parIncluir = True
            End If
        End If

        If parIncluir Then

            ' Type and year go through Val alone here; the act code is the selected entry's
            ' ItemData, which is 0 for the blank first entry.
            glbSQL = " INSERT INTO TCSPDocumentoLegalGP (CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, cdAtoGeral) VALUES ("
            glbSQL = glbSQL & CStr(Val(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))
            glbSQL = glbSQL & ", " & CStr(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString))
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)) & """"
            glbSQL = glbSQL & ", " & CStr(cboAtoGeral.ItemData(cboAtoGeral.ListIndex))
            glbSQL = glbSQL & ") "

        Else

            glbSQL = "UPDATE TCSPDocumentoLegalGP SET "
            glbSQL = glbSQL & "cdAtoGeral = " & CStr(cboAtoGeral.ItemData(cboAtoGeral.ListIndex))

            glbSQL = glbSQL & " WHERE DtAnoDocumentoLegal = " & CStr(CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)))
            glbSQL = glbSQL & " AND NrDocumentoLegal = """ & supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)) & """"
            glbSQL = glbSQL & " AND CdTipoDocumentoLegal = " & CStr(CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))

        End If

        ' Not of a successful call is False, which equals 0, so success exits returning True; a
        ' failed call falls through into Trata_Erro and returns False.
        If (Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma)) = 0 Then
            Exit Function
        End If

Trata_Erro:

        Gravar = False

        Exit Function
    End Function

    'GLB-6462 - ao excluir tcesp, estava dando a devida mensagem porém apagando o regstro e resercrevendo com valores 0 ou vazios, porém não excluindo
    Private Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir

        ' Same result pattern as Gravar: True on success, False after a runtime error or a failed
        ' delete.
        Excluir = True

        On Error GoTo Trata_Erro

        ' Removes every row matching type, year and number, whatever act it holds.
        glbSQL = "DELETE * FROM TCSPDocumentoLegalGP "

        glbSQL = glbSQL & " WHERE DtAnoDocumentoLegal = " & CStr(CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)))
        glbSQL = glbSQL & " AND NrDocumentoLegal = """ & supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)) & """"
        glbSQL = glbSQL & " AND CdTipoDocumentoLegal = " & CStr(CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))

        If (Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma)) = 0 Then
            Exit Function
        End If

Trata_Erro:

        Excluir = False

        Exit Function

    End Function

    ''' <summary>Limpar os campos da tela no TCE</summary>
    Private Sub LimparForm() Implements ITriggerTCE.LimparForm

        ' Besides clearing the selection, moves the frame back down to 7200 if Ler placed it at
        ' 6000.
        cboAtoGeral.ListIndex = -1

        If fraInfoTCESP.Top < 7200 Then
            fraInfoTCESP.Top = 7200
        End If

    End Sub

    ''' <summary>
    ''' Always succeeds; this trigger adds no field validation.
    ''' </summary>
    Private Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

        ValidarCampos = True

    End Function

    ''' <summary>
    ''' Always passes, whatever the container holds.
    ''' </summary>
    Private Function Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica

        Critica = True

    End Function

    ''' <summary>
    ''' Places no restriction on inserting or removing grid rows.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid

        Return True

    End Function

    ''' <summary>
    ''' Never blocks a deletion.
    ''' </summary>
    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir

        Return True

    End Function

    ''' <summary>
    ''' Reports success without reading the intervals container.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos

        Return True

    End Function

    ''' <summary>
    ''' Returns 0 in every case.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
