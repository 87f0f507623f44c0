Public Class SesionTests
    <Fact>
    Public Sub LoginCargaAgenciaUsuarioYBackOffice()
        Sesion()
        Assert.Equal(Correo, strUsrEmail)
        Assert.Equal(1.0, dblAgSel)
        Assert.False(String.IsNullOrEmpty(strAgRazonSocial))
        Assert.Equal("1", strUsrIdBO)
    End Sub
End Class
