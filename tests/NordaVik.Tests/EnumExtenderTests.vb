Imports NordaVik.EnumExtend

''' <summary>
''' Checks the fallback of EnumExtender for enum members that carry no description.
''' </summary>
Public Class EnumExtenderTests
    <Fact>
    Public Sub MemberWithoutDescriptionGivesItsName()
        Assert.Equal("Per_Allow", EnumExtender.GetEnumDescription(PermissionTypes.PerType.Per_Allow))
        ' The whole array is compared, so GetEnumAllDesc must give exactly these six names in this
        ' order, each falling back to the member's own name.
        Assert.Equal({"Per_Ban", "Per_Onlyread", "Per_ReadWrite", "Per_Manag", "Per_Allow", "Per_Refused"},
                     EnumExtender.GetEnumAllDesc(GetType(PermissionTypes.PerType)))
    End Sub
End Class
