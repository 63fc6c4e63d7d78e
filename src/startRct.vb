''' <summary>
''' Starts the program: the first command-line argument is the documents folder, ending with a
''' separator, under which ToPJ reads the attachments. The window converts during its Load and
''' closes itself, which ends Application.Run.
''' </summary>
Public Module startRct
    Public Recettes As PesRecettes
    Public Role As String
    Public CodPost As String
    Public Ville As String
    Public IdSignature As String
    Public Exer As String
    Public ChemDoc As String

    Public Sub Main(ByVal args() As String)
        If args.Length > 0 Then ChemDoc = args(0)
        Recettes = New PesRecettes()
        Application.Run(Recettes)
    End Sub
End Module
