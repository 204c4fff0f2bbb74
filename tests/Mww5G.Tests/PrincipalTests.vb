''' <summary>
''' Builds the program's forms on the shared database. The first test checks that Principal, built
''' for MWW and ADMIN, stores the user in its shared Utilizador field. The second builds every
''' concrete Form type in the assembly and fails only if one lacks its manifest resources.
''' </summary>
<Collection("BaseDados")>
Public Class PrincipalTests

    <Fact>
    Public Sub PrincipalGuardaOUtilizadorQueOPluginAcessosLe()
        Using F As New Principal(BaseDados.Produto, "ADMIN")
            ' The shared field is read by reflection (GetValue(Nothing)), and CodFuncionario is
            ' reached late-bound.
            Assert.Equal("ADMIN", F.GetType().GetField("Utilizador").GetValue(Nothing).CodFuncionario)
        End Using
    End Sub

    ''' <summary>Every form of the program builds from its own resources.</summary>
    <Fact>
    Public Sub CadaFormularioAbreOsSeusRecursos()
        Dim Falhas As New List(Of String)
        For Each T In GetType(Principal).Assembly.GetTypes()
            If Not GetType(Form).IsAssignableFrom(T) OrElse T.IsAbstract Then Continue For
            ' The constructor with the fewest parameters is used. Value-type parameters get their
            ' default, and all others get Nothing.
            Dim C = T.GetConstructors().OrderBy(Function(x) x.GetParameters().Length).FirstOrDefault()
            If C Is Nothing Then Continue For
            Try
                CType(C.Invoke(C.GetParameters().Select(Function(p) If(p.ParameterType.IsValueType, Activator.CreateInstance(p.ParameterType), Nothing)).ToArray()), Form).Dispose()
            Catch Ex As Reflection.TargetInvocationException When TypeOf Ex.InnerException Is Resources.MissingManifestResourceException
                Falhas.Add(T.Name)
            Catch
            End Try
        Next
        Assert.Empty(Falhas)
    End Sub
End Class
