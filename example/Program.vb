' Reads the PluX file named on the command line and prints the agency and its systems.
Module Program
    Sub Main(args As String())
        Dim datos As OldStructures.Sistemas = New OldStructures().LeerPluX(args(0))
        Console.WriteLine("Agencia " & datos.CodPrinc & ": " & datos.NombreAge)
        For Each s As OldStructures.Sistema In datos.Sistema
            Console.WriteLine("Sistema " & s.Numero & ": " & s.Nombre)
        Next
        For Each s As OldStructures.Sistema In datos.SistemaE
            Console.WriteLine("Extra " & s.Numero & ": " & s.Nombre)
        Next
    End Sub
End Module
