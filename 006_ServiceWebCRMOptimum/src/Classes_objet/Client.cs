/*
 * Holds one customer's details as plain strings, with the dates kept as text. Magasin builds one
 * per database row, and the JSON keys come from the public property names with the first letter
 * lowercased, so FirstName becomes firstName.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json.Converters;
namespace ServiceWebCRMOptimum.Classes_objet
{
    public class Client
    {

        private string civility;
        private string firstName;
        private string lastName;
        private string email;
        private string birthDate;
        private string sellDate;
        private string mobilePhone;
        /// <summary>
        /// Arguments are stored unchanged in this order: civility, first name, last name, email,
        /// birth date, sale date and mobile phone.
        /// </summary>
        public Client(string civility, string firstName, string lastName, string email, string birthDate, string sellDate, string mobilePhone)
        {
            Civility = civility;
            FirstName = firstName;
            LastName = lastName;
            Email = email;
            BirthDate = birthDate;
            SellDate = sellDate;
            MobilePhone = mobilePhone;
        }

        public string Civility { get => civility; set => civility = value; }
        public string FirstName { get => firstName; set => firstName = value; }
        public string LastName { get => lastName; set => lastName = value; }
        public string Email { get => email; set => email = value; }
        public string BirthDate { get => birthDate; set => birthDate = value; }
        public string SellDate { get => sellDate; set => sellDate = value; }

        public string MobilePhone { get => mobilePhone; set => mobilePhone = value; }
    }
}
