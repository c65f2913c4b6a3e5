''' <summary>
''' States that FacNegWebService.fnCriarWebService knows.
''' </summary>
Public Enum UfWebService
    PE
End Enum
