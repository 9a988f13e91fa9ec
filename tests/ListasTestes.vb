Imports System.ComponentModel
Imports System.Reflection

Public Class ListasTestes
    Public Sub New()
        Ligar()
        ' F1 and S1 are seeded under G1 only, and G2 has neither.
        Limpar("Grupos", "Familia", "SubFamil", "PROCESSOS_CLASSIFICACAO")
        Inserir("Grupos", "Cod", "G1", "Descr", "Grupo Um")
        Inserir("Grupos", "Cod", "G2", "Descr", "Grupo Dois")
        Inserir("Familia", "Grupo", "G1", "Cod", "F1", "Descr", "Família Um")
        Inserir("SubFamil", "Grupo", "G1", "Familia", "F1", "Cod", "S1", "Descr", "SubFamília Um")
        Inserir("PROCESSOS_CLASSIFICACAO", "Id", "K1", "Descr", "Classe Um")
    End Sub

    <Fact>
    Public Sub ValidacoesAceitamSoOQueExisteNoSeuGrupo()
        Dim oValida As New Cl_Validacoes

        ' Each validator returns an array whose first element is "1" when the code exists and "0"
        ' when it does not.
        Assert.Equal({"1", "0"}, {oValida.Grupo("G1")(0), oValida.Grupo("G9")(0)})
        ' F1 is rejected under G2, so a family is looked up together with its group.
        Assert.Equal({"1", "0"}, {oValida.Familia("G1", "F1")(0), oValida.Familia("G2", "F1")(0)})
        Assert.Equal({"1", "0"}, {oValida.SubFamilia("G1", "F1", "S1")(0), oValida.SubFamilia("G2", "F1", "S1")(0)})
        Assert.Equal({"1", "0"}, {oValida.Classe("K1")(0), oValida.Classe("K9")(0)})
    End Sub

    <Fact>
    Public Sub FamiliaDeOutroGrupoEApagadaComAviso()
        Using oForm As New FrmClassArtigos, oRespostas As New Respostas
            oForm.Show()
            oForm.Tb_Grupo.Text = "G2"
            oForm.Tb_Fam.Text = "F1"
            Dim oValidar As New CancelEventArgs

            ' The Validating handler is private, so it is invoked through reflection with a
            ' CancelEventArgs whose Cancel flag can then be checked.
            GetType(FrmClassArtigos).GetMethod("Tb_Fam_Validating", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(oForm, {oForm.Tb_Fam, oValidar})

            Assert.True(oValidar.Cancel)
            Assert.Equal("", oForm.Tb_Fam.Text)
            Assert.Equal({"A Família indicada não existe!"}, oRespostas.Mensagens)
        End Using
    End Sub

    <Fact>
    Public Sub ListaDeGruposPoeOEscolhidoNaCaixa()
        Using oForm As New FrmClassArtigos
            oForm.Show()
            ' nLinha 1 picks the second row of the group list, G2.
            Using oRespostas As New Respostas(nLinha:=1)
                oForm.Bt_Grupo.PerformClick()
            End Using
            Assert.Equal("G2", oForm.Tb_Grupo.Text)

            ' Closed without a pick, the list returns "" and the box stays as it was.
            Using oRespostas As New Respostas
                ' Calling the list directly with no pick returns "", and the button then leaves
                ' the box's G2 unchanged.
                Assert.Equal("", New Cl_Listas().Grupos())
                oForm.Bt_Grupo.PerformClick()
            End Using
            Assert.Equal("G2", oForm.Tb_Grupo.Text)
        End Using
    End Sub
End Class
