''' <summary>
''' Prints both connection string settings from My.Settings to the console.
''' </summary>
Module Program
    Sub Main()
        Console.WriteLine(My.Settings.MyConnStr)
        Console.WriteLine(My.Settings.templateConnectionString)
    End Sub
End Module
