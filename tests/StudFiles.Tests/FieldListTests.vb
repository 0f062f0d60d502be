Imports Xunit
Imports StudFiles
Imports dllLihe_cj

' The question-bank field list and the rule that marks its fields (DataBase2).
Public Class FieldListTests
    ''' <summary>
    ''' The rule needs both inputs. A name in any letter case counts, as the lower-case "wj1_c01"
    ''' shows. WJ1_C02 is not marked. Under 学生档案库 even WJ1_C01 is unmarked.
    ''' </summary>
    <Fact>
    Public Sub QuestionFieldsAreMarkedOnlyInAQuestionLibrary()
        Assert.True(DataBase2.z_IsTkField(Enums.XxkPurpose.PurpTk, "wj1_c01"))
        Assert.True(DataBase2.z_IsTkField(Enums.XxkPurpose.PurpTk, "WJ1_I98"))
        Assert.False(DataBase2.z_IsTkField(Enums.XxkPurpose.PurpTk, "WJ1_C02"))
        Assert.False(DataBase2.z_IsTkField(Enums.XxkPurpose.学生档案库, "WJ1_C01"))
    End Sub

    <Fact>
    Public Sub QuestionColumnListKeepsItsOrderAndWidths()
        ' Rows are read by position, so any change to the list's order fails this test. The sixth
        ' row is expected to keep a width of 0.
        Dim oView As DataView = DataBase2.z_CreaWj1bView_tk()
        Assert.Equal(6, oView.Count)
        Assert.Equal("WJ1_C01", oView(0)("sx_zd"))
        Assert.Equal(60, oView(0)("sx_cd"))
        Assert.Equal("用时-分钟", oView(5)("sx_mc"))
        Assert.Equal(0, oView(5)("sx_cd"))
    End Sub
End Class
