Imports ZenneLin

''' <summary>
''' The naming and mapping rules that the départ grid's commands rest on: the block names built
''' from the grid's choices, and the protection type read from a comment.
''' </summary>
<TestFixture>
Public Class Test_Regles

    <Test>
    Public Sub Noms_de_blocs_suivent_le_type_de_protection()
        Using BD As New Class_BD_Schema
            Assert.AreEqual("RAC_BORNES_+_BAES_3", BD.Str_Nom_bloc_RACCORDEMENT("Bornes + BAES", "Tri"))
            Assert.AreEqual("ELEM_CONTACTEUR_2", BD.Str_Nom_bloc_APRES_PROT("Contacteur", "Mono"))
            Assert.AreEqual("JDB_AMONT_ARRIVEE_4", BD.Str_Nom_bloc_JDB("Amont Arrivee", "Tétra"))
            ' A connection built for a Tri TNC-TNS protection is one that the drawing's reading knows.
            Assert.IsTrue(BD.Bool_test_bloc_RACCORDEMENT(BD.Str_Nom_bloc_RACCORDEMENT("Bornes + BAES", "Tri TNC-TNS")))
            ' An empty choice or a type without a digit gives no block.
            Assert.AreEqual("", BD.Str_Nom_bloc_RACCORDEMENT("", "Tri"))
            Assert.AreEqual("", BD.Str_Nom_bloc_APRES_PROT("Contacteur", "Tri TNC-TNS"))
            Assert.AreEqual("", BD.Str_Nom_bloc_JDB("Amont Arrivee", "Inconnu"))
        End Using
    End Sub

    <Test>
    Public Sub Type_de_protection_lu_dans_un_commentaire()
        Dim Forme = Fenetre()
        Assert.AreEqual("Mono", Forme.Mise_en_forme_Commentaire_pour_verif("Départ mono 16A"))
        Assert.AreEqual("Tétra", Forme.Mise_en_forme_Commentaire_pour_verif("tetra 32A"))
        Assert.AreEqual("Tri", Forme.Mise_en_forme_Commentaire_pour_verif("TRI"))
        Assert.AreEqual("", Forme.Mise_en_forme_Commentaire_pour_verif(Nothing))
        Assert.AreEqual("", Forme.Mise_en_forme_Commentaire_pour_verif("éclairage"))
    End Sub

End Class
