'***************************
'Este arquivo contém papéis abstratos para classe.
'-------------------------
'Interface que define todos os papéis e abstrações para a criação de uma nova classe CNAB
'***************************
<VBLibrary.VB6AnnotationAttribute(UseClassSuffix:=True)> Friend Interface clsCNAB240

    Sub PreencherRegistroHeaderArquivo(pDados As SULibrary.clsContainer)
    Sub PreencherRegistroHeaderLote(pDados As SULibrary.clsContainer)
    ''' <summary>
    ''' Segment A alone takes a movement instruction code besides the data container; every other
    ''' fill step reads only the container.
    ''' </summary>
    Sub PreencherRegistroDetalheSegmentoA(pDados As SULibrary.clsContainer, instrucaoMovimento As GARMETIX.Febraban.Enums.CodigoInstrucaoMovimento)
    Sub PreencherRegistroDetalheSegmentoB(pDados As SULibrary.clsContainer)
    Sub PreencherRegistroDetalheSegmentoC(pDados As SULibrary.clsContainer)
    Sub SetarPropriedades(pDados As SULibrary.clsContainer)

End Interface
