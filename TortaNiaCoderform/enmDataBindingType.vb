''' <summary>
''' Binding modes; Unidirectional and Bidirectional take 1 and 2 implicitly.
''' </summary>
Public Enum enmDataBindingType
    UserBinding = 0
    Unidirectional
    Bidirectional
End Enum
