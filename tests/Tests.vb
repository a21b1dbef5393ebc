''' <summary>
''' Every test, in the order they run.
''' </summary>
Partial Module Tests

    Sub AddTests()
        Test("start: the program's own start shows its main window", AddressOf StartOpensMainWindow)
    End Sub

End Module
