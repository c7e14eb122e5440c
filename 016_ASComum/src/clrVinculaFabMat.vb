' Backs a form that links a manufacturer code and a material code to the barcode shown in
' lblCodigoBarra by inserting one row into FabricanteMaterial. Form_Load prepares the form and
' resets the shared material code, and the first paint clears the fields. Each mask has a lookup
' button that fills the field and tabs out, so the matching Leave handler checks that the code
' exists. sbbButtonBar_Grava rejects duplicates, inserts the row inside a transaction, stores the
' saved material in CdMaterial and closes the form. TipoFuncao must be set before Form_Load,
' because Load and the material lookups read it.
Imports SULibrary
Imports VBLibrary

Public Class clrVinculaFabMat
    Inherits SULibrary.SUControlador

    Public Property sbbButtonBar As SUControls.ISUButtonBar
    Public Property mskcdFabricante As SUControls.ISUMask
    Public Property mskcdMaterial As SUControls.ISUMask
    Public Property lblCodigoBarra As SUControls.ISULabel

    Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Set True in Form_Load and cleared on the first paint, so supLimpaForm runs on that paint
    ''' only.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean

    ''' <summary>
    ''' Shared, so the value outlives the form instance: it is 0 after Form_Load and holds the
    ''' inserted material only after a successful save.
    ''' </summary>
    Shared glfcdMaterial As Integer
    ''' <summary>
    ''' A value of 2 selects the patrimonial-asset variant (its own title, caption, lookup and
    ''' validation); any other value selects the consumption-material variant.
    ''' </summary>
    Dim glfTipoFuncao As Short

    Property TipoFuncao As Short
        Get
            TipoFuncao = glfTipoFuncao
        End Get
        Set(parTipoFuncao As Short)
            glfTipoFuncao = parTipoFuncao
        End Set
    End Property

    Property CdMaterial As Integer
        Get
            CdMaterial = glfcdMaterial
        End Get
        Set(parCdMaterial As Integer)
            glfcdMaterial = parCdMaterial
        End Set
    End Property

    Sub Form_Paint()

        If glfPrimeiraVez Then
            glfPrimeiraVez = False
            supLimpaForm(MyBase.Form)
        End If

    End Sub

    Sub mskcdFabricante_ButtonClick()

        Try

            sugConsultaTabela(9, "")

            ' An empty glbItemSelect means the lookup returned no choice, and the field is left
            ' unchanged.
            If glbItemSelect <> "" Then
                mskcdFabricante.Text = glbItemSelect
                ' Tabbing out makes MskCdFabricante_Leave validate the chosen code.
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Sub MskCdFabricante_Leave()

        Try

            If supValidaCampo(mskcdFabricante) = False Then
                Exit Sub
            End If

            ' An empty field passes without a message here; sbbButtonBar_Grava enforces the
            ' required fields.
            If supCampoPreenchido(mskcdFabricante) = False Then
                Exit Sub
            End If

            mskcdFabricante.Description = funProcuradsFabricante(mskcdFabricante.Text)

            ' An empty description means the lookup found no such manufacturer, so focus returns
            ' to the field.
            If mskcdFabricante.Description = vbNullString Then
                supSMsgBox("Fabricante não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdFabricante)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Sub mskcdMaterial_ButtonClick()

        Try

            ' Val of an empty or non-numeric text is 0, so the material lookup stays closed until
            ' a manufacturer is entered.
            If Val(mskcdFabricante.Text) = 0 Then Exit Sub

            If Me.TipoFuncao = 2 Then
                ' AF
                sugConsultaTabela(8, "")
            Else
                ' AS
                sugConsultaTabelaPaginada(MyBase.Form, 4, False)
            End If

            If glbItemSelect <> "" Then
                mskcdMaterial.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Sub mskCdMaterial_Leave()

        Try

            If supValidaCampo(mskcdMaterial) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskcdMaterial) = False Then Exit Sub

            ' Passes 2 for the asset variant and 1 otherwise, so a code of the wrong kind gets no
            ' description and is rejected.
            mskcdMaterial.Description = funProcuraDaProduto(mskcdMaterial.Text, If(Me.TipoFuncao = 2, 2, 1), 0)
            If mskcdMaterial.Description = vbNullString Then
                supSMsgBox("Material não cadastrado, ou não é um " & If(Me.TipoFuncao = 2, "Bem Patrimonial.", "Material de Consumo."), vbExclamation)
                supVoltaCampo(mskcdMaterial)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Sub Form_Load()

        Try

            supAtribuiPermissaoBotoes(MyBase.Form)

            supCentralizaForm(MyBase.Form)

            glfPrimeiraVez = True

            glfcdMaterial = 0

            If TipoFuncao = 2 Then
                MyBase.Form.Text = "Vincula Código de Barra ao Fabricante/Bem Patrimonial"
                mskcdMaterial.Caption = "Código do Bem Patrimonial"
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Sub sbbButtonBar_Grava()

        ' Errors before the transaction only show a message; from the transaction onward
        ' Err_Rotina takes over.
        On Error GoTo Err_Grava

        Dim lTabpp_FabricanteMaterial As DAORecordset

        If supCampoPreenchido(mskcdMaterial) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskcdFabricante) = False Then
            Exit Sub
        End If

        ' CInt raises an error for non-numeric text, which goes to Err_Grava.
        glbSQL = "SELECT * FROM FabricanteMaterial WHERE cdMaterial = " & CInt(mskcdMaterial.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma, lTabpp_FabricanteMaterial) Then
            Exit Sub
        End If

        If lTabpp_FabricanteMaterial.EOF = False Then
            ' Scans every row for this material; the same manufacturer/material pair cannot be
            ' saved twice.
            While lTabpp_FabricanteMaterial.EOF = False
                If lTabpp_FabricanteMaterial("cdfabricante").Value = mskcdFabricante.Text Then
                    supSMsgBox("Este material já está vinculado a este fabricante.", vbExclamation)
                    supVoltaCampo(mskcdMaterial)
                    Exit Sub
                End If
                lTabpp_FabricanteMaterial.MoveNext()
            End While
        End If

        ' Only the first row with this barcode is checked. A barcode on another material is
        ' rejected. So is one on the same material under another manufacturer: with barcode stored
        ' for material 10 and manufacturer 3, saving material 10 with manufacturer 5 shows the
        ' second message.
        glbSQL = "SELECT * FROM FabricanteMaterial WHERE cdCodigoBarra = " & clsSQL.StringToSQL(lblCodigoBarra.Caption, False)
        clsSQL.Consulta(glbSQL, lTabpp_FabricanteMaterial, 512)
        If lTabpp_FabricanteMaterial.EOF = False Then
            If lTabpp_FabricanteMaterial("cdMaterial").Value <> mskcdMaterial.Text Then
                supSMsgBox("Código de Barra já cadastrado para o material: " & lTabpp_FabricanteMaterial("cdMaterial").Value & " - " & funProcuradsMaterial(lTabpp_FabricanteMaterial("cdMaterial").Value), vbExclamation)
                supVoltaCampo(mskcdMaterial)
                Exit Sub
            ElseIf lTabpp_FabricanteMaterial("cdMaterial").Value = mskcdMaterial.Text AndAlso mskcdFabricante.Text <> lTabpp_FabricanteMaterial("cdfabricante").Value Then
                supSMsgBox("Código de barra já cadastrado para o fabricante: " & lTabpp_FabricanteMaterial("cdfabricante").Value & " - " & funProcuradsFabricante(lTabpp_FabricanteMaterial("cdfabricante").Value) & ", com o material: " & lTabpp_FabricanteMaterial("cdMaterial").Value & " - " & funProcuradsMaterial(lTabpp_FabricanteMaterial("cdMaterial").Value), vbExclamation)
                supVoltaCampo(mskcdMaterial)
                Exit Sub
            End If
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Err_Rotina

        supBeginTrans()

        glbSQL = "INSERT INTO FabricanteMaterial ("
        glbSQL = glbSQL & "cdFabricante, "
        glbSQL = glbSQL & "cdMaterial, "
        glbSQL = glbSQL & "cdCodigoBarra) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & CInt(Me.mskcdFabricante.Text)
        glbSQL = glbSQL & ", " & CInt(Me.mskcdMaterial.Text)
        glbSQL = glbSQL & ", " & clsSQL.StringToSQL(Me.lblCodigoBarra.Caption, False)
        glbSQL = glbSQL & ")"
        clsSQL.Executa(glbSQL, 512)

        supCommitTrans()

        ' Lets the caller read the saved code through CdMaterial after the form has closed.
        glfcdMaterial = mskcdMaterial.Text

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(MyBase.Form)

        MyBase.Form.Visible = False

        supFechaForm(MyBase.Form)

        Exit Sub


Err_Rotina:
        ' supVerificaErro decides the outcome: 1 retries the failing statement, 2 clears the form
        ' and leaves, and anything else just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

Err_Grava:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Sub sbbButtonBar_Limpa()

        Try

            ' Only the two masks are cleared; the barcode label keeps its caption.
            mskcdFabricante.Clear()
            mskcdMaterial.Clear()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Class
