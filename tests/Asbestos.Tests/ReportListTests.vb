Imports System.Windows.Forms
Imports RALVORIA.Asbestos

Public Class ReportListTests
    Private Shared Function Plans(ByVal asbest As RALVORIA_Asbestos_Functions, ByRef nr As Integer) As RALVORIA_Asbestos_Functions.InvestigationPlan()
        Dim p() As RALVORIA_Asbestos_Functions.InvestigationPlan = Nothing
        asbest.ReadInvestigationPlans(nr, p)
        Return p
    End Function

    ''' <summary>A fresh config folder with the default plans; index is the plan for an address.</summary>
    Private Shared Function AddressPlan(ByRef dir As String, ByRef nr As Integer, ByRef p() As RALVORIA_Asbestos_Functions.InvestigationPlan, ByRef index As Integer) As RALVORIA_Asbestos_Functions
        dir = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        p = Plans(asbest, nr)
        Dim complex As Boolean
        index = asbest.GetInvestigationPlanSelected("", "0", complex, nr, p, "")
        Return asbest
    End Function

    <Fact>
    Public Sub PurposeListIsCreatedAndAChoiceSurvivesSaveAndSet()
        Dim dir As String = "", nr, index As Integer
        Dim p() As RALVORIA_Asbestos_Functions.InvestigationPlan = Nothing
        Dim asbest = AddressPlan(dir, nr, p, index)
        Dim lst As New ListBox
        asbest.DoelRapportLoadListbox(lst, index, nr, p)
        Assert.True(File.Exists(dir & "Geschiktheid.DAT"))
        Assert.Equal(4, lst.Items.Count)
        lst.SelectedIndex = 2
        Dim doel As String = ""
        asbest.DoelRapportSaveListbox(doel, lst, index, nr, p)
        Assert.Equal("F=Voor renovatie zonder de bouwkundige integriteit aan te tasten#", doel)

        Dim lst2 As New ListBox
        asbest.DoelRapportLoadListbox(lst2, index, nr, p)
        asbest.DoelRapportSetListbox(doel, lst2, index, nr, p)
        Assert.Equal(2, lst2.SelectedIndex)
    End Sub

    <Fact>
    Public Sub ScopeListChoiceSurvivesSaveAndSet()
        Dim dir As String = "", nr, index As Integer
        Dim p() As RALVORIA_Asbestos_Functions.InvestigationPlan = Nothing
        Dim asbest = AddressPlan(dir, nr, p, index)
        Dim lst As New ListBox
        asbest.OmvangLoadListbox(lst, index, nr, p)
        Assert.True(lst.Items.Count > 1)
        lst.SelectedIndex = 1
        Dim omvang As String = ""
        asbest.OmvangSaveListbox(omvang, lst, index, nr, p)
        Assert.Equal("F=" & lst.Items(1).ToString & "#", omvang)

        Dim lst2 As New ListBox
        asbest.OmvangLoadListbox(lst2, index, nr, p)
        asbest.OmvangSetListbox(omvang, lst2, index, nr, p)
        Assert.Equal(1, lst2.SelectedIndex)
    End Sub

    <Fact>
    Public Sub EveryScopeOfAPre2017PlanSurvivesSaveAndSet()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim nr As Integer
        Dim p = Plans(asbest, nr)
        Dim pre2017 As Integer = Array.FindIndex(p, Function(x) x.Pre2017 = "1")
        Dim lst As New ListBox
        asbest.OmvangLoadListbox(lst, pre2017, nr, p)
        lst.SetSelected(0, True)
        lst.SetSelected(3, True)
        Dim omvang As String = ""
        asbest.OmvangSaveListbox(omvang, lst, pre2017, nr, p)
        Assert.Equal("0|3|", omvang)

        Dim lst2 As New ListBox
        asbest.OmvangLoadListbox(lst2, pre2017, nr, p)
        asbest.OmvangSetListbox(omvang, lst2, pre2017, nr, p)
        Assert.Equal({0, 3}, lst2.SelectedIndices.Cast(Of Integer).ToArray)
    End Sub

    <Fact>
    Public Sub TypeOfInventoryNamesTheNormAndThePlan()
        Dim dir As String = AsbestosFixture.NewConfigFolder()
        Dim asbest = AsbestosFixture.NewInstance(dir)
        Dim nr As Integer
        Dim p = Plans(asbest, nr)
        Dim pre2017 As Integer = Array.FindIndex(p, Function(x) x.Pre2017 = "1")
        Dim norm As New Label, opzet As New Label
        asbest.SetTypeInventarisaties(norm, opzet, pre2017, nr, p, "213")
        Assert.Equal(p(pre2017).Norm & " (Direct waarneembaar (Type A), Risicobeoordeling (Type 0), Globaal BRL5052)", norm.Text)
        Assert.Equal(p(pre2017).Description, opzet.Text)
    End Sub
End Class
