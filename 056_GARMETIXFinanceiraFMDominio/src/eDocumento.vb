Public Enum eDocumento
    ''' <summary>
    ''' Each description opens with its member's value, 1 to 3. Keep the two equal when
    ''' renumbering.
    ''' </summary>
    <ComponentModel.Description("1 - Transferências, DOC ou TED (sem código de barras)")> eConvencional = 1
    <ComponentModel.Description("2 - Tributos, Contas de Concessionárias e Outros (com código de barras)")> eBoletoConvenio
    <ComponentModel.Description("3 - Títulos de Cobrança (com código de barras)")> eBoletoCobranca
    ' Names used by the FM application's bar codes (029): the agreement (48 digits), the slip read
    ' as a collection title (47 digits), and the document taken as given.
    Convenio = eBoletoConvenio
    DARF = eBoletoCobranca
    FPS = eConvencional
End Enum
