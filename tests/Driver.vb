''' <summary>
''' Entry point of Tests.exe when a test starts it as a program inside a copied program folder;
''' xunit does not use it.
''' </summary>
Module Driver
    Sub Main(args() As String)
    End Sub
End Module
