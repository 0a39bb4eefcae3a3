/*
 * Holds one client record: an integer Id, an address string and a Point, each a plain get/set
 * property over a private field, with no checks.
 */
namespace Geocoder
{
    class Client
    {
        private int id;
        private string adresse;
        private Point point;

        public int Id
        {
            get { return id; }
            set { id = value; }
        }

        public string Adresse
        {
            get { return adresse; }
            set { adresse = value; }
        }

        internal Point Point
        {
            get { return point; }
            set { point = value; }
        }

        public Client()
        {
        }
    }
}
