Namespace Controls

''' <summary>
''' Caracteres que aceptan los editores WiC. Los nombres con que los formularios los piden
''' (Todos, Numeros, ...) son sinónimos de los cuatro filtros que los editores aplican;
''' UperCaseAndNumbers tiene valor propio, que ningún editor filtra.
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
    UperCaseAndNumbers = 4
End Enum

End Namespace
