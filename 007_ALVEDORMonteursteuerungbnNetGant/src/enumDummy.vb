''' <summary>
''' Only tells the wrapping constructors of the connector classes apart from their default ones.
''' </summary>
Public Enum enumDummy
    Dummy
End Enum
