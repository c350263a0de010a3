''' <summary>
''' Kinds of action a URL can denote, with undefined as the default value.
''' </summary>
Public Enum URLAction
    undefined
    view
    create
    update
    delete
    list
End Enum
