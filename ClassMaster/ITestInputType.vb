' Friend contract with two parameterless functions, each returning an untyped Object.
Option Explicit On
Option Strict On

Friend Interface ITestInputType
    Function GetReturnType() As Object
    Function ProcessType() As Object
End Interface
