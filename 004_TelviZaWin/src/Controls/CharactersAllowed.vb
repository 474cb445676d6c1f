Namespace Controls

''' <summary>
''' Caracteres que aceptan los editores WiC. Los nombres con que los formularios los piden
''' (Todos, Numeros, ...) son sinónimos de los cuatro filtros que los editores aplican.
''' </summary>
Public Enum CharactersAllowed
    All = 0
    Letters = 1
    Digits = 2
    LettersOrDigits = 3

    None = All
    CharactersAllowedAll = All
    Todos = All
    Any = All
    TodoElTexto = All
    Numbers = Digits
    Numeros = Digits
    NumericsOnly = Digits
    Numeric = Digits
    NumerosAndTab = Digits
    Alphanumeric = LettersOrDigits
    UperCaseAndNumbers = LettersOrDigits
End Enum

End Namespace
