/*
 * Reads the server URL from app settings and sends one signature request for a fixed resource id,
 * blocking until the reply arrives, then waits for a key.
 */
using Optimum_Sign.Classes_objet;
using System;

namespace Optimum_Sign
{
    class Program
    {
        static void Main(string[] args)
        {
             string url = System.Configuration.ConfigurationManager.AppSettings["UrlServeurSignature"];
            Ressource Res = new Ressource();

             Signature sig = new Signature("/5d2348fda8c7c", url, "un devis" );


             Console.ReadKey();
        }
    }
}
