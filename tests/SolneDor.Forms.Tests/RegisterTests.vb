Imports System.Reflection

''' <summary>
''' The exposure register written from a project's objects, as the recalculation does per project.
''' </summary>
Public Class RegisterTests
    <Fact>
    Public Sub ObjectsOfAProjectAreWrittenToTheRegisterBehindTheActivationChecks()
        Start()
        gsBlootstellingsregistratieFlag = "1"
        ' The exposure periods are the shipped ones (ConfigAlgemeen.ini, 15 minutes each).
        MaakGlobalVariabelenLeeg()
        READAPRV22(DirConfig & "Projecten/VOORBEELD/VOORBEELD.apr", "")
        gsProjnaam = "VOORBEELD"
        ' the example's object, inspected by Jan, with one bonded sample
        gsObjectNaamInspecteur(1, 1) = "Jan" : gsObjectHecht(1, 1) = "1" : gsObjectIndex(1, 1) = "M1"
        giNr14Records = 1
        gs14Records = {"", "14|M1|1|"}

        Dim loActief As FieldInfo = GetType(RALVORIA.General.RALVORIA_General_Functions).Assembly.GetType("RALVORIA.General.Module1").GetField("gbActivated")
        Dim lbActief As Boolean = loActief.GetValue(Nothing)

        ' with the code the program passes (Opstarten), the library refuses
        gsRALVORIAAlgemeen.Activation = "YOUR_ACTIVATION_KEY"
        Answer(DialogResult.OK)
        Assert.Equal("error", ModBlootstellingHerberekenen.BerekenBlootstelling())

        ' behind the checks of 009 and of the general functions (whose state is shared)
        gsRALVORIAAlgemeen.Activation = "ACTIVATION_CODE_PLACEHOLDER"
        loActief.SetValue(Nothing, True)
        Try
            Assert.Equal("OK", ModBlootstellingHerberekenen.BerekenBlootstelling())
        Finally
            Answer(DialogResult.None)
            gsRALVORIAAlgemeen.Activation = "YOUR_ACTIVATION_KEY"
            loActief.SetValue(Nothing, lbActief)
        End Try
        Dim lsDatabase As String = gsDirDatabase.TrimEnd("\"c) & "Blootstellingsregistratie.mdb"
        Assert.Equal("VOORBEELD|1|15|1", Waarde(lsDatabase, "SELECT Projectcode || '|' || HechtgebondenMateriaal || '|' || AsbestHoudendTijdTotaal || '|' || AantalMonstersTotaal FROM Registratie WHERE Inspecteurnaam = 'Jan'"))
    End Sub
End Class
