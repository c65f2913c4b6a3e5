' Declares clsWebServicePE without members; it only imports NFE.Pernambuco.PE.
Imports NFE.Pernambuco.PE

Public Class clsWebServicePE


End Class
