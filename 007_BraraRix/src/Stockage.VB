Imports Fiche_Client
Imports OCS_Classic_BaseManagement.AccessManager
Imports OCS_Classic_BaseManagement.AccessManager.AccessSenderObject
Imports System.ServiceModel


Public Class Stockage
    Friend Retour As String = ""
    Friend LORRONIX2ClassicFile As String = ""
    Friend b2bOpticFile As String = ""
    Friend b2bOpticInfoFile As String = ""
    Friend b2bOpticLensFile As String = ""
    Friend typeAppel As iInterface.eTypeCommande
End Class
