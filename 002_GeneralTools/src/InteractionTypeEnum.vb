''' <summary>
''' Names four interaction kinds: selection, mouse, keyboard and triad.
''' </summary>
Public Enum InteractionTypeEnum
	kSelection
	kMouse
	kKeyboard
    kTriad
End Enum
