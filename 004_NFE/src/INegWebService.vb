''' <summary>
''' A state's own web service, as FacNegWebService.fnCriarWebService hands it out.
''' </summary>
Public Interface INegWebService

End Interface
