namespace Geocoder
{
    /// <summary>
    /// A geocoded position: latitude and longitude in degrees.
    /// </summary>
    class Point
    {
        private double latitude;
        private double longitude;

        public double Latitude
        {
            get { return latitude; }
            set { latitude = value; }
        }

        public double Longitude
        {
            get { return longitude; }
            set { longitude = value; }
        }

        public Point(double latitude, double longitude)
        {
            this.latitude = latitude;
            this.longitude = longitude;
        }
    }
}
