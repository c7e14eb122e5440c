' Works as an ITriggerTCE plug-in for the legal-act form. Init moves the existing edict frame down
' and creates the mask control, which every other member then uses, so Init must run first. The
' control's Tag carries the Id of the chosen DORVOLIXNaturezaArquivoTexto row while Text shows its
' Codigo. Gravar writes the Tag, so either Ler or the lookup button has to set it before a save.
' Every query goes through funCreateRecordsetEx, and the reads come back in the global glbSnapShot
' recordset.
Imports SUControls
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Adds the required "Natureza do Arquivo Texto" field to the legal-act form and stores it in
''' DORVOLIX_DocumentoLegal, keyed by year, number and type of the legal document.
''' </summary>
Public Class clsTriggerFENRETECAtoLegal
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned by HeightCamposTCE as the extra height this trigger reports for its fields.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 1100

    Private WithEvents FORM_ME As VB6Form
    Private WithEvents fraEdital As VB6Frame
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive this mask's ButtonClick and Leave events.
    ''' </summary>
    Private WithEvents mskcdNaturezaArquivoTexto As SUMask

    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        ' Kept so it can be passed as the owner when the mask is added to the form's controls.
        FORM_ME = parForm

        fraEdital = parForm.Controls6("fraEdital")

        With fraEdital
            ' Shifts the edict frame down by 400 to free the space where the new mask is placed,
            ' at y 399.
            .Top = .Top + 400
        End With

        ' Tab order puts the new mask (17) just before the edict frame (18).
        fraEdital.TabIndex = 18

        mskcdNaturezaArquivoTexto = parForm.Controls6.Add("suMask.ocxMask", "mskcdNaturezaArquivoTexto", FORM_ME)
        With mskcdNaturezaArquivoTexto
            .Alignment = 1
            .Caption = "Natureza do Arquivo Texto:"
            .ConsiderNullAsZero = False
            .DataType = 1
            .DescriptionLength = 30
            .HelpButton = True
            .KeyPreview = True
            .Location = New Point(14, 399)
            ' The mask allows up to four digits for the visible code. The row Id is kept in Tag,
            ' not in Text.
            .Mask = "####"
            .Name = "mskcdNaturezaArquivoTexto"
            .Scrollbars = 4
            .Size = New Size(539, 20)
            .Enabled = True
            .Visible = True
            .MultiLine = True
            .MaxLength = 150
            .Text = ""
            .TabIndex = 17
        End With
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        ' Runs only when year, number and type are all non-empty, since the three together form
        ' the key of DORVOLIX_DocumentoLegal.
        If (parParametros.FieldByName("DtAnoDocumentoLegal").AsString <> "" And
           parParametros.FieldByName("NrDocumentoLegal").AsString <> "" And
           parParametros.FieldByName("CdTipoDocumentoLegal").AsString <> "") Then

            ' The inner join returns nothing when the stored Id has no row in
            ' DORVOLIXNaturezaArquivoTexto, and the field is then left unchanged.
            Dim sQuery As String = String.Format("
SELECT 
    A.Id, 
    A.CdTipoDocumentoLegal, 
    A.DtAnoDocumentoLegal, 
    A.nrDocumentoLegal, 
    A.NaturezaArquivoTexto,
    B.Codigo,
    B.Descricao
FROM DORVOLIX_DocumentoLegal A
    INNER JOIN DORVOLIXNaturezaArquivoTexto B ON B.Id = A.NaturezaArquivoTexto
WHERE A.DtAnoDocumentoLegal = '{0}'
  And A.NrDocumentoLegal = '{1}'  
  AND A.CdTipoDocumentoLegal = {2}", CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)),
supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)),
CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))

            ' If the query fails, the mouse pointer is restored and the field keeps whatever it
            ' showed before.
            If Not funCreateRecordsetEx(sQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ' Tag receives the Id that Gravar later writes, while Text and Description show
                ' the code and its description.
                mskcdNaturezaArquivoTexto.Tag = glbSnapShot("NaturezaArquivoTexto").Value
                mskcdNaturezaArquivoTexto.Text = glbSnapShot("Codigo").Value
                mskcdNaturezaArquivoTexto.Description = glbSnapShot("Descricao").Value
            End If

            ' Closed on every path through this branch that reached the query, including when no
            ' row was found.
            glbSnapShot.Close()
        End If
    End Sub

    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' Starts as True, so only a failed write or an exception makes it False. If the existence
        ' check itself fails, Exit Function returns True without writing anything.
        ITriggerTCE_Gravar = True

        Try

            Dim sQuery As String

            ' On edit the row can still be missing from DORVOLIX_DocumentoLegal; when the check
            ' finds none, the save becomes an insert.
            If Not parIncluir Then
                sQuery = String.Format("
SELECT TOP 1 1
FROM DORVOLIX_DocumentoLegal 
WHERE DtAnoDocumentoLegal = '{0}'
  AND NrDocumentoLegal = '{1}'
  AND CdTipoDocumentoLegal = {2}", CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)),
supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)),
CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))

                If Not funCreateRecordsetEx(sQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                If glbSnapShot.EOF Then
                    parIncluir = True
                End If
            End If


            If parIncluir Then
                ' Type and year go in through Val, and the nature comes from CInt of the Tag. An
                ' empty Tag makes CInt throw, and the Catch then turns that into False.
                sQuery = String.Format("INSERT INTO DORVOLIX_DocumentoLegal (CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, NaturezaArquivoTexto) 
                    VALUES ({0},
                            '{1}',
                           '{2}',
                            {3})",
        Val(parParametros.FieldByName("CdTipoDocumentoLegal").AsString),
        Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString),
       supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)),
       CInt(mskcdNaturezaArquivoTexto.Tag))
            Else
                ' Changes only the nature column. The same three key fields used by Ler pick the
                ' row.
                sQuery = String.Format("UPDATE DORVOLIX_DocumentoLegal SET NaturezaArquivoTexto = {0}
                    WHERE DtAnoDocumentoLegal = '{1}'
                    AND NrDocumentoLegal = '{2}'
                    AND CdTipoDocumentoLegal = {3}",
       CInt(mskcdNaturezaArquivoTexto.Tag),
       CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)),
       supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)),
       CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))
            End If
            ' A False result from the write makes Gravar return False. An exception reaches the
            ' Catch instead.
            If Not funCreateRecordsetEx(sQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Return False
            End If


        Catch
            ITriggerTCE_Gravar = False
        End Try
    End Function

    Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        ITriggerTCE_Excluir = True

        Try
            Dim sQuery As String
            ' Removes this trigger's row for the legal act, using the same year, number and type
            ' key as Ler and Gravar.
            sQuery = String.Format("DELETE * FROM DORVOLIX_DocumentoLegal
                WHERE DtAnoDocumentoLegal = {0}
                AND NrDocumentoLegal = '{1}'
                AND CdTipoDocumentoLegal = {2}", CInt(Val(parParametros.FieldByName("DtAnoDocumentoLegal").AsString)),
       supDuplicaAspas(Trim(parParametros.FieldByName("NrDocumentoLegal").AsString)),
       CInt(parParametros.FieldByName("CdTipoDocumentoLegal").AsString))

            If Not funCreateRecordsetEx(sQuery, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Return False
            End If


        Catch
            ' Any exception reports failure instead of propagating to the form.
            ITriggerTCE_Excluir = False
        End Try


    End Function

    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        ' Only Text is cleared; Tag and Description keep whatever was last loaded.
        mskcdNaturezaArquivoTexto.Text = ""
    End Sub

    Private Function ITriggerTCE_ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ITriggerTCE_ValidarCampos = False

        ' Val of empty or non-numeric text is 0, so both a blank field and the "0" that Leave
        ' writes for an empty field fail this check.
        If Val(mskcdNaturezaArquivoTexto.Text) = 0 Then
            Call supSMsgBox("O campo Natureza do Arquivo Texto é obrigatório.", 48)
            supVoltaCampo(mskcdNaturezaArquivoTexto)
        Else
            ITriggerTCE_ValidarCampos = True
        End If
    End Function

    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        ITriggerTCE_Critica = True
    End Function

    ''' <summary>
    ''' Sets the lookup's table, columns, title, return fields and SQL in global variables, then
    ''' calls supConsultaTabela.
    ''' </summary>
    Public Sub mskcdNaturezaArquivoTexto_ButtonClick() Handles mskcdNaturezaArquivoTexto.ButtonClick

        Try

            VB6Methods.DoEvents6()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Natureza do Arquivo Texto"

            glbNomeTabela = "DORVOLIXNaturezaArquivoTexto"
            glbCampo = "[Codigo][Descricao]"
            glbNomeColunas = "[Código][Descrição]"
            glbRetorno = "Id Codigo"
            glbSQL = "SELECT Id, Codigo, Descricao FROM DORVOLIXNaturezaArquivoTexto ORDER BY Codigo"

            Call supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means a row was chosen: supRetiraRetorno supplies the Tag,
            ' glbItemSelect the code shown, and the description is fetched again by Id.
            If glbItemSelect <> "" Then
                mskcdNaturezaArquivoTexto.Tag = supRetiraRetorno()
                mskcdNaturezaArquivoTexto.Text = glbItemSelect
                mskcdNaturezaArquivoTexto.Description = BuscaDescricao("DORVOLIXNaturezaArquivoTexto", mskcdNaturezaArquivoTexto.Tag, "Id", "Descricao", "")
            Else
                supVoltaCampo(mskcdNaturezaArquivoTexto)
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdNaturezaArquivoTexto_Leave() Handles mskcdNaturezaArquivoTexto.Leave

        Try

            If Not supValidaCampo(mskcdNaturezaArquivoTexto) Then Exit Sub

            ' Only positive codes are looked up; an empty Description afterwards means the
            ' code is not in DORVOLIXNaturezaArquivoTexto.
            If Val(mskcdNaturezaArquivoTexto.Text) > 0 Then
                Call BuscarDescricaoEId(mskcdNaturezaArquivoTexto, "DORVOLIXNaturezaArquivoTexto", "Codigo", "Descricao")
                If String.IsNullOrWhiteSpace(mskcdNaturezaArquivoTexto.Description) Then
                    Call supSMsgBox("Natureza do Arquivo Texo não cadastrada.", 48)
                    Call supVoltaCampo(mskcdNaturezaArquivoTexto)
                    Exit Sub
                End If
            End If

            ' An empty field is written back as "0", which ValidarCampos then rejects as missing.
            If mskcdNaturezaArquivoTexto.Text = "" Then
                mskcdNaturezaArquivoTexto.Text = "0"
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The remaining members return fixed values, so this trigger adds no rule for grid rows,
    ''' delete checks, intervals or leave type.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela

        Return 0
    End Function
End Class
