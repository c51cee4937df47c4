''' <summary>
''' Contract for inserting, updating and looking up a Persona by DNI.
''' </summary>
Public Interface I_Persona

    Function Insert_Persona(ByVal objDato As Persona) As Boolean

    Function Update_Persona(ByVal objDato As Persona) As Boolean

    Function Select_Persona_by_DNI(ByVal objDato As Persona) As Persona

End Interface
