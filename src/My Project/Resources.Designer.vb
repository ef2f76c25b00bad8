Namespace My.Resources

    ''' <summary>
    ''' The program's strings and pictures (My Project\Resources.resx), read as My.Resources.X and
    ''' My.Resources.Resources.X.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ZenneLin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Aucun_doublon_trouvé() As String
            Get
                Return ResourceManager.GetString("Aucun_doublon_trouvé")
            End Get
        End Property

        Friend ReadOnly Property Aucun_logo_trouvé_dans_votre_p() As String
            Get
                Return ResourceManager.GetString("Aucun_logo_trouvé_dans_votre_p")
            End Get
        End Property

        Friend ReadOnly Property Aucune_présentations_trouvées_() As String
            Get
                Return ResourceManager.GetString("Aucune_présentations_trouvées_")
            End Get
        End Property

        Friend ReadOnly Property Confirmer_l_insertion_d_une_pr() As String
            Get
                Return ResourceManager.GetString("Confirmer_l_insertion_d_une_pr")
            End Get
        End Property

        Friend ReadOnly Property Créations_éffectuées() As String
            Get
                Return ResourceManager.GetString("Créations_éffectuées")
            End Get
        End Property

        Friend ReadOnly Property DRANERO_AppliCAD_Erreur() As String
            Get
                Return ResourceManager.GetString("DRANERO_AppliCAD_Erreur")
            End Get
        End Property

        Friend ReadOnly Property DRANERO_AppliCAD_Lecture_seul() As String
            Get
                Return ResourceManager.GetString("DRANERO_AppliCAD_Lecture_seul")
            End Get
        End Property

        Friend ReadOnly Property DRANERO_BrasaNix_Enregistrement() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Enregistrement")
            End Get
        End Property

        Friend ReadOnly Property DRANERO_BrasaNix_Erreur() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Erreur")
            End Get
        End Property

        Friend ReadOnly Property DRANERO_BrasaNix_Lecture_seul() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Lecture_seul")
            End Get
        End Property

        Friend ReadOnly Property DRANERO_BrasaNix_Sauvegarde() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Sauvegarde")
            End Get
        End Property

        Friend ReadOnly Property DRANERO_BrasaNix_Schéma_Electrique() As String
            Get
                Return ResourceManager.GetString("DRANERO_BrasaNix_Schéma_Electrique")
            End Get
        End Property

        Friend ReadOnly Property Doublons_trouvés_ils_sont_indi() As String
            Get
                Return ResourceManager.GetString("Doublons_trouvés_ils_sont_indi")
            End Get
        End Property

        Friend ReadOnly Property Erreur() As String
            Get
                Return ResourceManager.GetString("Erreur")
            End Get
        End Property

        Friend ReadOnly Property Erreur_lors_de_la_création_du_() As String
            Get
                Return ResourceManager.GetString("Erreur_lors_de_la_création_du_")
            End Get
        End Property

        Friend ReadOnly Property Erreur_lors_de_la_création_du_0() As String
            Get
                Return ResourceManager.GetString("Erreur_lors_de_la_création_du_0")
            End Get
        End Property

        Friend ReadOnly Property Erreur_ouverture_Logiciel_merc() As String
            Get
                Return ResourceManager.GetString("Erreur_ouverture_Logiciel_merc")
            End Get
        End Property

        Friend ReadOnly Property Erreur_restauration_Merci_de_f() As String
            Get
                Return ResourceManager.GetString("Erreur_restauration_Merci_de_f")
            End Get
        End Property

        Friend ReadOnly Property Fichier_PDF_pdf_pdf() As String
            Get
                Return ResourceManager.GetString("Fichier_PDF_pdf_pdf")
            End Get
        End Property

        Friend ReadOnly Property Fichier_en_cours_d_utilisation0() As String
            Get
                Return ResourceManager.GetString("Fichier_en_cours_d_utilisation0")
            End Get
        End Property

        Friend ReadOnly Property Fichiers_DWG_dwg_dwg() As String
            Get
                Return ResourceManager.GetString("Fichiers_DWG_dwg_dwg")
            End Get
        End Property

        Friend ReadOnly Property Impossible_d_importer_tous_les() As String
            Get
                Return ResourceManager.GetString("Impossible_d_importer_tous_les")
            End Get
        End Property

        Friend ReadOnly Property Merci_de_sélectionner_un_fichi() As String
            Get
                Return ResourceManager.GetString("Merci_de_sélectionner_un_fichi")
            End Get
        End Property

        Friend ReadOnly Property Modifier_les_jeux_de_barres() As String
            Get
                Return ResourceManager.GetString("Modifier_les_jeux_de_barres")
            End Get
        End Property

        Friend ReadOnly Property Mon_nouveau_schema_excel_xls() As String
            Get
                Return ResourceManager.GetString("Mon_nouveau_schema_excel_xls")
            End Get
        End Property

        Friend ReadOnly Property Sauvegarde_effectuée() As String
            Get
                Return ResourceManager.GetString("Sauvegarde_effectuée")
            End Get
        End Property

        Friend ReadOnly Property Souhaitez_vous_enregistrer_vot() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_enregistrer_vot")
            End Get
        End Property

        Friend ReadOnly Property Souhaitez_vous_ouvrir_le_fichi0() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_ouvrir_le_fichi0")
            End Get
        End Property

        Friend ReadOnly Property Souhaitez_vous_ouvrir_le_fichi1() As String
            Get
                Return ResourceManager.GetString("Souhaitez_vous_ouvrir_le_fichi1")
            End Get
        End Property

        Friend ReadOnly Property Traitement_terminé() As String
            Get
                Return ResourceManager.GetString("Traitement_terminé")
            End Get
        End Property

        Friend ReadOnly Property Traitement_terminé_Image_crée_() As String
            Get
                Return ResourceManager.GetString("Traitement_terminé_Image_crée_")
            End Get
        End Property

        Friend ReadOnly Property Traitement2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Traitement2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_liste_récapitulative_96() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_liste_récapitulative_96"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
