''' <summary>The bracketed code that the Workstation passes, as CCLicenseActivation reads it.</summary>
Public Class LicenceTests

    <Theory>
    <InlineData("", False, False, False)>
    <InlineData("[FF]", False, False, False)>
    <InlineData("[FE]", True, False, False)>
    <InlineData("[FCF4]", True, True, False)>
    <InlineData("[FCF4F6]", True, True, True)>
    Public Sub CodeDecidesLicenceDeveloperAndDft(ByVal sCode As String, ByVal bLicensed As Boolean, ByVal bDeveloper As Boolean, ByVal bDft As Boolean)
        ' SetCommandLine puts the bracketed code where CCLicenseActivation reads it; the empty row
        ' shows that no code gives no licence.
        SetCommandLine(sCode)
        ' Both flags start at the opposite of the expected values, so the asserts after a licensed
        ' result pass only when CCLicenseActivation has written them.
        gbDeveloper = Not bDeveloper
        Dim bDftEnabled As Boolean = Not bDft

        Assert.Equal(bLicensed, CAMCADAPI.CCLicenseActivation(bDftEnabled))

        If bLicensed Then
            Assert.Equal(bDeveloper, gbDeveloper)
            Assert.Equal(bDft, bDftEnabled)
            Assert.NotNull(objCAMCAD)
        End If
    End Sub

    <Fact>
    Public Sub ReturnCodesReadAsText()
        Assert.Equal("Successful", CAMCADAPI.CCGetAPIReturnString(CAMCADAPI.CC_RC_SUCCESS))
        Assert.Equal("No Active Document", CAMCADAPI.CCGetAPIReturnString(CAMCADAPI.CC_RC_NO_ACTIVE_DOCUMENT))
        ' A value with no text of its own, here -99, falls back to the generic string.
        Assert.Equal("Undocumented Return Value", CAMCADAPI.CCGetAPIReturnString(-99))
    End Sub

End Class
