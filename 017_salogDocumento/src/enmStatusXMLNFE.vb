''' <summary>
''' The state of a stored NF-e XML (TBXMLNFE.STATUS): 0 once SEFAZ authorised it, as the point of sale writes it.
''' </summary>
Public Enum enmStatusXMLNFE
    Autorizada = 0
End Enum
