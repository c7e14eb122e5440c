namespace JALTENOR.AR.Transmissao.CadastroImobiliarioWS {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://cadastroimobiliario.ws.tce.sc.gov.br/", ConfigurationName="CadastroImobiliarioWS.CadastroImobiliario_alfa")]
    public interface CadastroImobiliario_alfa {
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.codigoMensagem))]
        [EnvelopeNamespaceAttribute(EnvelopeNamespaces=new string[] {
                "cad:http://cadastroimobiliario.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse1 enviar(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.codigoMensagem))]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse1 listar(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.CadastroImobiliarioWS.listar1 request);
    }
}
