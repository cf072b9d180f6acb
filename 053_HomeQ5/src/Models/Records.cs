using System.Collections.Generic;
using Newtonsoft.Json.Linq;

namespace HomeQ5.Models.Records
{
    /// <summary>
    /// HomeQ's answer to a create or update: the new object's id, or an error and its description.
    /// </summary>
    public class Svar
    {
        public int id { get; set; }
        public string error { get; set; }
        public string description { get; set; }
    }

    /// <summary>
    /// Sign-in data for the token call.
    /// </summary>
    public class Authentication
    {
        public Authentication(string username, string password)
        {
            this.username = username;
            this.password = password;
        }
        public string username { get; set; }
        public string password { get; set; }
    }

    /// <summary>
    /// The token HomeQ gives a signed-in user.
    /// </summary>
    public class CurrentUser
    {
        public string token { get; set; }
    }

    /// <summary>
    /// An estate (property) in the landlord's estate catalogue. The name is also its legal name,
    /// which the duplicate check compares with the listed estates' names.
    /// </summary>
    public class Estate
    {
        public Estate(string name, string city)
        {
            this.name = name;
            this.legal_name = name;
            this.city = city;
        }
        public int id { get; set; }
        public string name { get; set; }
        public string legal_name { get; set; }
        public string city { get; set; }
    }

    /// <summary>
    /// A rental object (apartment) of an estate.
    /// </summary>
    public class Apartment
    {
        public Apartment(int estate, string street, string street_number, string zip_code, int rooms, int floor,
            bool elevator = false, bool patio = false, int kitchens = 1, int shared_kitchens = 0, double area = 0, double rent = 0,
            string balcony = null, string apartment_number = null, string name = null)
        {
            this.estate = estate;
            this.street = street;
            this.street_number = street_number;
            this.zip_code = zip_code;
            this.rooms = rooms;
            this.floor = floor;
            this.elevator = elevator;
            this.patio = patio;
            this.kitchens = kitchens;
            this.shared_kitchens = shared_kitchens;
            this.area = area;
            this.rent = rent;
            this.balcony = balcony;
            this.apartment_number = apartment_number;
            this.name = name;
        }
        public int id { get; set; }
        public int estate { get; set; }
        public string street { get; set; }
        public string street_number { get; set; }
        public string zip_code { get; set; }
        public int rooms { get; set; }
        public int floor { get; set; }
        public bool elevator { get; set; }
        public bool patio { get; set; }
        public int kitchens { get; set; }
        public int shared_kitchens { get; set; }
        public double area { get; set; }
        public double rent { get; set; }
        public string balcony { get; set; }
        public string apartment_number { get; set; }
        public string name { get; set; }
    }

    /// <summary>
    /// An ad for a vacant apartment.
    /// </summary>
    public class ObjectAd
    {
        public int apartment { get; set; }
        public string description { get; set; }
    }

    /// <summary>
    /// One listed estate: id, name and city (what the duplicate check reads).
    /// </summary>
    public class Result
    {
        public int id { get; set; }
        public string name { get; set; }
        public string city { get; set; }
    }

    public class Root
    {
        public List<Result> results { get; set; }
    }

    public class EstateList
    {
        public List<Estate> results { get; set; }
    }

    public class ApartmentList
    {
        public List<Apartment> results { get; set; }
    }

    /// <summary>
    /// The requests (applications) registered on the landlord's objects, as HomeQ lists them.
    /// </summary>
    public class RootReq
    {
        public List<JObject> results { get; set; }
    }

    /// <summary>
    /// The rental agreements signed through HomeQ, as HomeQ lists them.
    /// </summary>
    public class HgAvtal
    {
        public List<JObject> results { get; set; }
    }
}
