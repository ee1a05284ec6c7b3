' Hands a comma-separated SqlString to Lottery.Parse, prints the result and its m_n3 field, then
' waits for input.
Imports System.Data.SqlTypes
Imports Demo5
Module Module1

    Sub Main()
        Dim String1 As SqlString = New SqlString("1,2,3,4,5,6")
        Dim l As Demo5.Lottery = Lottery.Parse(String1)
        Console.WriteLine(l.ToString)
        Console.WriteLine(l.m_n3.ToString)
        ' Blocks until Enter is pressed, so the console window stays open to show the output.
        Console.ReadLine()
    End Sub

End Module
