''' <summary>
''' Holds the three edition names as string constants; the private field exists because a Visual
''' Basic Structure needs an instance member.
''' </summary>
Public Structure AppEdition
    Private dummy As String
    Public Const LightEdition As String = "Light Edition"
    Public Const StandardEdition As String = "Standard Edition"
    Public Const ProfessionalEdition As String = "Professional Edition"
End Structure
