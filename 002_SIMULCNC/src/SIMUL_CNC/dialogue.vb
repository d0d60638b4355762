' Builds the French prompt for the current step of a drawing tool, using the tool number and click
' step stored in ModuleStructure.
Namespace SIMUL_CNC
Module dialogue
    ''' <summary>
    ''' Only forwards to Renvoie_français, so every caller gets the French text.
    ''' </summary>
    Function Renvoie_parle(ByVal texte As String) As String
        Return Renvoie_français(texte)
    End Function
    Function Renvoie_français(ByVal texte As String) As String

        ' Line and circle prompts cover steps 0 and 1, and the arc covers steps 0 to 2; for
        ' example, outil 3 with clickoutil 2 asks for the end angle.
        Select Case ModuleStructure.outil
            Case 1
                Select Case ModuleStructure.clickoutil
                    Case 0
                        Return " Outil ligne sélectionner le premier point ou (X;Y)en absolue "
                    Case 1
                        Return " Outil ligne sélectionner le deuxième point ou (X;Y)en relatif "

                End Select
            Case 2
                Select Case ModuleStructure.clickoutil
                    Case 0
                        Return " Outil cercle sélectionner le centre du cercle ou (X;Y)en absolue "
                    Case 1
                        Return " Outil cercle rentrer le rayon (R;10) ou le diamètre (D;10)en relatif "

                End Select
            Case 3
                Select Case ModuleStructure.clickoutil
                    Case 0
                        Return " Outil arc de cercle sélectionner le centre du cercle ou (X;Y) "
                    Case 1
                        Return " Outil arc de cercle rentrer l'angle de départ ou (angle sens anti horaire ; rayon) ( 45° ; 10 ) "
                    Case 2
                        Return " Outil arc de cercle rentrer l'angle de fin ou (angle sens anti horaire ; ) ( 145°; ) "

                End Select

        End Select
        ' Any other tool or step, such as outil 1 with clickoutil 2, ends here and returns Nothing
        ' rather than an empty string.
        Return Nothing
    End Function

End Module
End Namespace
