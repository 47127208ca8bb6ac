''' <summary>
''' Calls each public function of the memorable-password library once and prints what it returns.
''' </summary>
Module Program
    Sub Main()
        ' GeneratePhrasePassword returns a two-element array: index 0 is printed as the password
        ' and index 1 as the phrase it was drawn from.
        Dim phrase() As String = GeneratePhrasePassword()
        Console.WriteLine("GeneratePhrasePassword: " & phrase(0) & " from """ & phrase(1) & """")
        Console.WriteLine("GenerateSimplePassword: " & GenerateSimplePassword())
        Console.WriteLine("GenerateSimpleColorNounPassword: " & GenerateSimpleColorNounPassword())
        Console.WriteLine("GenerateSimpleAdjColorNounPassword: " & GenerateSimpleAdjColorNounPassword())
        Console.WriteLine("GenerateSimpleNounPassword_x_: " & GenerateSimpleNounPassword_x_())
        Console.WriteLine("GenerateSimpleWordPassword_x_: " & GenerateSimpleWordPassword_x_())
        ' With only a length, GetRandomPassword_x_ draws from its default character set. The call
        ' below passes "ABC123" as the set, so its eight characters come only from those six.
        Console.WriteLine("GetRandomPassword_x_(16): " & GetRandomPassword_x_(16))
        Console.WriteLine("GetRandomPassword_x_(8, ""ABC123""): " & GetRandomPassword_x_(8, "ABC123"))
        Console.WriteLine("ConvertToLeet_x_(""hello world""): " & ConvertToLeet_x_("hello world"))
        Console.WriteLine("ConvertToSpecial_x_(""secret""): " & ConvertToSpecial_x_("secret"))
    End Sub
End Module
