''' <summary>
''' Error codes the sales form hands to MostraMsg.sbMsgErro in its user argument.
''' </summary>
Public Enum EnumErro
    errLEmpresas
End Enum
