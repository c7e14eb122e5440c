namespace JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Name="CadastroPropriedadeImobiliaria", Namespace="http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/", ConfigurationName="CadastroPropriedadeImobiliariaWS.CadastroPropriedadeImobiliaria1")]
    public interface CadastroPropriedadeImobiliaria1 {
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.codigoMensagem))]
        [EnvelopeNamespaceAttribute(EnvelopeNamespaces=new string[] {
                "cad:http://cadastropropriedadeimobiliaria.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviarResponse1 enviar(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.codigoMensagem))]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listarResponse1 listar(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.CadastroPropriedadeImobiliariaWS.listar1 request);
    }
}
