Imports Xunit

' Listing and D.M. water reports of 013 run from the report window's menus.
Public Class MfgListingAndDmWaterTests
    Inherits MfgWindowTest

    ''' <summary>Protocol Mfg Procedure Detail writes the footer of each protocol's last step.</summary>
    <Fact>
    Public Sub ProcedureDetailShowsTheLastStepsFooter()
        Exec(cs, "insert into BMRSteps (Sno,Sname) values (1,'MIXING'); insert into BMRProcedure (Sno,Sname) values (1,'STIR');" &
             "insert into BatchMfgrecord (Sno,Protocolname,Stepno,Header,Footer) values (1,'TAB-A',1,'H1','F1'); insert into BatchMfgrecord (Sno,Protocolname,Stepno,Header,Footer) values (2,'TAB-B',1,'H2','F2');" &
             "insert into BatchMfgrecorddetail (Sno,Slno,Procedure,Particulars,Qty) values (1,1,'1','WATER',5); insert into BatchMfgrecorddetail (Sno,Slno,Procedure,Particulars,Qty) values (2,1,'1','WATER',7)")
        Run("ProtocolMfgProcedureDetailToolStripMenuItem", Nothing, Nothing, "TAB-A", "TAB-B")
        Assert.Contains("FOOTER|F1|", Rows())
        Assert.Contains("FOOTER|F2|", Rows())
    End Sub

    ''' <summary>Protocol BMR Steps lists the steps of a protocol whose name holds an apostrophe.</summary>
    <Fact>
    Public Sub BmrStepsTakesAProtocolNamedWithAnApostrophe()
        Exec(cs, "insert into BMRSteps (Sno,Sname) values (1,'MIXING'); insert into BMR (Sno,Protocolname) values (1,'O''NEIL TAB'); insert into BMRdetail (Sno,Stepno,Type,PrintPos) values (1,1,'M','N')")
        Run("ProtocolBMRStepsToolStripMenuItem", Nothing, Nothing, "O'NEIL TAB")
        Assert.Contains("MIXING|MANUFACTURING PROCEDURE|NEW PAGE", Rows())
    End Sub

    ''' <summary>The protocol list sums a product listed on several detail rows into one line.</summary>
    <Fact>
    Public Sub ProtocolListSumsAProductsRows()
        Exec(cs, "insert into Batchtable (batchtablename,BatchSizeLt,BatchSizeUnit) values ('TAB-A','100',1000); insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-A','2',50); insert into Batchtabledetail1 (batchtablename,pno,quantity) values ('TAB-A','2',30)")
        Run("ProductionListToolStripMenuItem", Nothing, Nothing, "TAB-A")
        Assert.Equal({"STARCH|80.00"}, Rows().Where(Function(x) x.StartsWith("STARCH")))
    End Sub

    ''' <summary>Daily Consumption keeps the date of an entry that has no washing rows.</summary>
    <Fact>
    Public Sub DailyConsumptionKeepsTheDateWithoutWashingRows()
        Exec(cs, "insert into DailyConsuptiondmwater (sno,dateofuse,Total) values (1,#4/10/2024#,150)")
        Run("DailyConsumptionToolStripMenuItem1", "01/04/2024", "30/04/2024")
        Assert.Contains("1|10/04/2024|150", Rows())
    End Sub
End Class
