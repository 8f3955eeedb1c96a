' Reads the investigation plans from a fresh config folder and checks the outcome. It expects the
' plan ini to be written and four default plans to come back. It then checks that project type "1"
' selects the complex default plan and sets the complex flag. Finally it checks that putting that
' plan into a combo box shows the plan's description.
Imports System.Windows.Forms
Imports RALVORIA.Asbestos

Public Class InvestigationPlanTests
    <Fact>
    Public Sub CreatesDefaultPlansAndSelectsOneForAComplex()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim nr As Integer = 0
        Dim plans() As RALVORIA_Asbestos_Functions.InvestigationPlan = Nothing
        Assert.True(asbest.ReadInvestigationPlans(nr, plans))
        Assert.True(File.Exists(dir & "OnderzoeksOpzet.ini"))
        Assert.Equal(4, nr)

        Dim complex As Boolean
        Dim index As Integer = asbest.GetInvestigationPlanSelected("", "1", complex, nr, plans, "")
        Assert.True(complex)
        Assert.Equal("CmplxDef", plans(index).UniqueID)

        Dim cmb As New ComboBox
        asbest.SetInvestigationPlanToCombobox(cmb, True, index, nr, plans, "")
        Assert.Equal(plans(index).Description, cmb.Text)
    End Sub
End Class
