''' <summary>Card contents the AREAFSE stand-in is given: a CPS card with two situations and a Vitale card with two beneficiaries.</summary>
Public Module Cards
    Public Function Cps() As XElement
        Return <empreinteCPS>
                   <typeCarte>0</typeCarte><typeIdNat>8</typeIdNat><numIdNat>10001234567</numIdNat>
                   <codeCivilite>31</codeCivilite><nomPS>MARTIN</nomPS><prenomPS>PAUL</prenomPS>
                   <situation>
                       <numLogSituation>1</numLogSituation><modeExercice>0</modeExercice><statutExercice>1</statutExercice>
                       <secteurActivite>31</secteurActivite><typeIdentStruct>4</typeIdentStruct><numIdentStruct>123456780</numIdentStruct>
                       <raisSocStruct>OPTIQUE MARTIN</raisSocStruct><numIdentFact>123456789</numIdentFact>
                       <habSignFact>1</habSignFact><habSignLot>1</habSignLot>
                   </situation>
                   <situation>
                       <numLogSituation>2</numLogSituation><modeExercice>0</modeExercice><statutExercice>1</statutExercice>
                       <secteurActivite>31</secteurActivite><typeIdentStruct>4</typeIdentStruct><numIdentStruct>987654320</numIdentStruct>
                       <raisSocStruct>OPTIQUE DU PORT</raisSocStruct><numIdentFact>987654321</numIdentFact>
                       <habSignFact>1</habSignFact><habSignLot>1</habSignLot>
                   </situation>
               </empreinteCPS>
    End Function
End Module

Public Module VitaleCard
    Public Function Cv() As XElement
        Return <empreinteCV>
                   <typeCarte>1</typeCarte><numSerieCV>0123456789</numSerieCV><dateValid>20301231</dateValid>
                   <typeIdentPorteurCarte>1</typeIdentPorteurCarte><numSecu>1800175123456</numSecu>
                   <codeRegime>01</codeRegime><caisseGest>751</caisseGest><centreGest>0001</centreGest><codeGest>10</codeGest>
                   <topOpposition>0</topOpposition><topPartielle>0</topPartielle>
                   <beneficiaire>
                       <nomUsuel>DURAND</nomUsuel><nomFamille>DURAND</nomFamille><prenom>JEAN</prenom><qualite>0</qualite>
                       <codeSrvAMOBenef>00</codeSrvAMOBenef><numSecuCertif>1800175123456</numSecuCertif>
                       <dateNaissance>19800115</dateNaissance><rangNaissance>1</rangNaissance>
                       <donneesAMC><numAMC></numAMC><numAdherent>A123</numAdherent></donneesAMC>
                       <donneesMutuelle><mutnum>75500017</mutnum></donneesMutuelle>
                   </beneficiaire>
                   <beneficiaire>
                       <nomUsuel>DURAND</nomUsuel><nomFamille>DURAND</nomFamille><prenom>LEA</prenom><qualite>6</qualite>
                       <codeSrvAMOBenef>00</codeSrvAMOBenef><numSecuCertif></numSecuCertif>
                       <dateNaissance>20100620</dateNaissance><rangNaissance>1</rangNaissance>
                       <donneesAMC><numAMC>12345678</numAMC><numAdherent>A124</numAdherent></donneesAMC>
                       <donneesMutuelle><mutnum></mutnum></donneesMutuelle>
                   </beneficiaire>
               </empreinteCV>
    End Function
End Module
