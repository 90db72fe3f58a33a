Imports System.IO

Public Class MainWindowTests

    Const NGM1 As String = "USB0::0x1234::0x5678::200001::INSTR"
    Const NGM2 As String = "USB0::0x1234::0x5678::200002::INSTR"

    <Fact>
    Sub StartBuildsTheGridOfTheSettingsFile()
        Ui.Run(Sub()
                   Dim Window = Ui.StartMain(Grid(1, 2, {NGM1, NGM2}))
                   Dim Grid1 = Ui.Cells(Window)
                   Assert.Equal(2, Grid1.Count)
                   Assert.Equal(NGM1, Grid1(0).ResourceString)
                   Assert.Equal(NGM2, Grid1(1).ResourceString)
                   Assert.True(Grid1(1).Top > Grid1(0).Top)
                   Assert.Equal(4, Grid1(1).ChannelDisplay(1).CellNumber)
                   Assert.Empty(Ui.Messages)
               End Sub)
    End Sub

End Class
