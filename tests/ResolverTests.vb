Imports System.Reflection
Imports RetrieveLinks.RetrieveLinks

Public Class ResolverTests

    ''' <summary>
    ''' Yields each resolve handler as a one-item row, so the theory runs once per handler and both
    ''' must meet the same expectations.
    ''' </summary>
    Public Shared Iterator Function Resolvers() As IEnumerable(Of Object())
        Yield New Object() {New ResolveEventHandler(AddressOf RetrieveLinksActivity.CurrentDomain_AssemblyResolve)}
        Yield New Object() {New ResolveEventHandler(AddressOf Global.RetrieveLinks.LicenseDialog.CurrentDomain_AssemblyResolve)}
    End Function

    <Theory>
    <MemberData(NameOf(Resolvers))>
    Public Sub ServesOnlyTheLicensingAssemblyFromTheResources(ByVal resolve As ResolveEventHandler)
        ' The handler is called directly with a Nothing sender. The request names the licensing
        ' assembly, which must come back loaded and must expose its license type.
        Dim served As Assembly = resolve(Nothing, New ResolveEventArgs("LogicNP.CryptoLicensing, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"))
        Assert.Equal("LogicNP.CryptoLicensing", served.GetName().Name)
        Assert.NotNull(served.GetType("LogicNP.CryptoLicensing.CryptoLicense"))
        ' Any other assembly name must give Nothing, which shows the handler declines names it
        ' does not serve.
        Assert.Null(resolve(Nothing, New ResolveEventArgs("Other.Library, Version=1.0.0.0")))
    End Sub

End Class
