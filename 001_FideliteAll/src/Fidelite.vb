Imports System.Data.OleDb
Imports System.Xml

Module Fidelite

    Public Function Fidelite_All()

        Dim CodePostal, NumSiret, Nam_File, Nam_File_FTP As String
        Dim result As Object
        Dim LAstDteMaj As Date
        Dim Export_Ok As Object
        Dim MinDte As Date
        Dim result2 As Boolean

        ' récupérer la date de dernière maj
        result = Db_Fidelity.Get_Derniere_Date_Maj(LAstDteMaj)
        result2 = CBool(result)
        ' Si aucun export de généré dans les paramètres ou si la requete a échouée
        If result2 = False OrElse LAstDteMaj = Date.MinValue Then

            Return False

        End If
        ' Initialiser à aujourd'hui la date de dernière extraction
        result = Db_Fidelity.Update_Derniere_Date_Maj()
        result2 = CBool(result)

        ' Ajout version le 05/05/2022
        If Year(LAstDteMaj) = 2000 Then

            ' date limite 
            MinDte = Now.AddYears(-2)

        Else

            MinDte = LAstDteMaj


        End If

        NumSiret = ""
        CodePostal = ""
        result = DB_Donnees.Get_infos_Siret(NumSiret, CodePostal)
        result2 = CBool(result)
        ' The SIRET goes into the CSV file name, so its spaces are removed.
        NumSiret = Replace(NumSiret, " ", "")
        result = Tools.Delete_Marketing_File(NumSiret)

        result2 = CBool(result)

        ' Ajout version le 05/05/2022
        Nam_File = ""
        Nam_File_FTP = ""

        Export_Ok = DB_Donnees.Get_infos_Visite(MinDte, NumSiret, CodePostal, Nam_File, Nam_File_FTP)
        result2 = CBool(Export_Ok)

        If result2 = True Then
            result = Tools.put_file_ftp(Nam_File, Nam_File_FTP)
            result2 = CBool(result)
            If result2 = False Then
                ' FTP NOK:  Don't Update Date maj
                result = Db_Fidelity.Update_Derniere_Date_Maj_Error(LAstDteMaj)
                result2 = CBool(result)
            Else
                Accueil.ZtCode.Text = "0"
                Accueil.ZtLibelle.Text = "La Fonction s'est déroulée avec Succès"


            End If

        Else
            ' NOK DATA :  Don't Update Date maj

            result = Db_Fidelity.Update_Derniere_Date_Maj_Error(LAstDteMaj)
            result2 = CBool(result)
        End If
        ' Archivage du fichier Réponse
        result2 = Tools.Archivage_File(Nam_File)
        result = Tools.Delete_Marketing_File(Nam_File)
        result2 = CBool(result)
        Nam_File = Application.StartupPath & "\LORRONIX" & "_Request_FidALL.xml"


        Return Nothing

    End Function

End Module
