/*
 * Wraps a remote rental REST API for callers that pass an Authentication. Each public method logs
 * in first through getToken, then makes one or two HTTP calls and turns the JSON reply into a
 * model. Every public method except GetReqList starts with settings_Load. The token is prefixed
 * with "Bearer " before it goes into the Authorization header. No state is kept between calls:
 * every method fetches a fresh token and builds a new RestClient from BaseUrl, while estate
 * creation first looks for an existing estate with the same name and city.
 */
using HomeQ5.Models;
using HomeQ5.Models.Records;
using Microsoft.Win32;
using Newtonsoft.Json;
using RestSharp;
using System;
using System.CodeDom;
using System.Runtime.Remoting.Messaging;

namespace HomeQ5
{
    /// <summary>
    /// Has no instance fields, so one instance can serve many calls, but each call pays for its own
    /// login request.
    /// </summary>
    public class HomeQClient
    {
        // Base address of HomeQ: the setting homeq_url (environment variable HOMEQ_URL or app setting
        // homeq_url); without one, the stand-in server on this machine (stubs/WebApiStandIn).
        public static string BaseUrl
        {
            get { return (Environment.GetEnvironmentVariable("HOMEQ_URL") ?? System.Configuration.ConfigurationManager.AppSettings["homeq_url"] ?? "http://127.0.0.1:8780").TrimEnd('/'); }
        }
        //-------------------------
        /// <summary>
        /// Skapar en annons för tillgängliga objekt vilka kan visas på hemsidan.
        /// </summary>
        /// <param name="annons"></param>
        /// <param name="aut"></param>
        /// <returns></returns>
        public Svar SkapaAnnons(ObjectAd annons, Authentication aut)
        {
            settings_Load();

            CurrentUser cu = getToken(aut);

           

            // The token must be fetched first because CreateAd sends it as the bearer credential;
            // the server's reply comes back as a Svar.
            Svar s = CreateAd(cu.token, annons);



            return s;
        }
        //-------------------------
        /// <summary>
        /// Skapar en fastighet i hyresvärdens fastighetskatalog. 
        /// </summary>
        /// <param name="fastighet"></param>
        /// <param name="aut"></param>
        /// <returns></returns>
        public Svar SkapaFastighet(Estate fastighet, Authentication aut)
        {
            settings_Load();

            CurrentUser cu = getToken(aut);



            // CreateEstate may return without posting when an estate with the same legal name and
            // city already exists. In that case the Svar carries that estate's id, with empty
            // error and description.
            Svar s = CreateEstate(cu.token, fastighet);



            return s;
        }
        //--------------------------
        /// <summary>
        /// Skapar ett hyresobjekt i hyresvärdens hyresobjektsmodul. Hyresobjektet förknippas med en fastighet i hyresvärdens fastighetskatalog och klassificeras med aktuella objektstyporr
        /// </summary>
        /// <param name="hqfast"></param>
        /// <param name="objekt"></param>
        /// <param name="aut"></param>
        /// <returns></returns>
        public Svar SkapaHyresobjekt(int hqfast, Apartment objekt, Authentication aut)
        {
            settings_Load();

            CurrentUser cu = getToken(aut);


            // The apartment belongs to the estate hqfast.
            if (hqfast > 0) objekt.estate = hqfast;
            // Only a positive hqfast overwrites objekt.estate; with 0 or a negative value the
            // apartment keeps the estate it already has. The caller's Apartment object is changed
            // in place.
            Svar s = CreateApartment(cu.token, objekt);



            return s;
        }

        /// <summary>
        /// Hämtar en lista på samtliga hyresobjekt i hyresvärdens hyresobjektsmodul.
        /// </summary>
        /// <param name="aut"></param>
        /// <returns></returns>
        public ApartmentList HämtaHyresObjektsLista(Authentication aut)
        {
            settings_Load();

            CurrentUser cu = getToken(aut);

            // The list comes from a single GET on the v4 apartment endpoint, sent with no paging
            // parameters.
            ApartmentList a = GetApartments(cu.token);

            return a;

        }

        //---------------------------
        /// <summary>
        /// Hämta detaljerad information om en fastighet i hyresvärdens fastighetskatalog.
        /// </summary>
        /// <param name="fastighetsID"></param>
        /// <param name="aut"></param>
        /// <returns></returns>
        public Estate GetFastighet(int fastighetsID, Authentication aut)
        {
            settings_Load();

            CurrentUser cu = getToken(aut);


            // The token is not passed on: the estate is read through DatabaseHelper by
            // fastighetsID rather than over HTTP.
            DatabaseHelper dh = new DatabaseHelper();

           Estate est =  dh.LoadFastighet(fastighetsID);
             

            return est;
        }
        /// <summary>
        /// Hämtar ett eller alla hyresavtal med tillhörande detaljerad information i HegPortal.
        /// </summary>
        /// <param name="aut"></param>
        /// <param name="datum"></param>
        /// <returns></returns>
        public HgAvtal HämtaAvtal(Authentication aut, string datum = "0")
        {
            settings_Load();

            CurrentUser cu = getToken(aut);

            // This method builds its request itself rather than through a private helper, so it
            // adds the "Bearer " prefix here.
            cu.token = "Bearer " + cu.token;
            var client = new RestClient(BaseUrl + "/api/v3/agreements");
            // The default "0" means no filter, so all agreements are fetched. Any other value is
            // appended unchanged as the signed_after query parameter, e.g. datum "X" gives
            // /api/v3/agreements/?signed_after=X.
            if (datum != "0")
            {
                client = new RestClient(BaseUrl + "/api/v3/agreements/?signed_after=" + datum);
            }
            // -1 leaves the request without a time limit, as in every call in this class.
            client.Timeout = -1;
            var request = new RestRequest(Method.GET);
            request.AddHeader("Authorization", cu.token);
          
            IRestResponse response = client.Execute(request);

            
            HgAvtal hg = JsonConvert.DeserializeObject<HgAvtal>(response.Content);


            return hg;
        }

        /// <summary>
        /// Sends a partial update for the apartment with id hqobjektsID, following the same
        /// login-then-call sequence as the create methods.
        /// </summary>
        public Svar UppdateraHyresobjekt(int hqobjektsID, Apartment objekt, Authentication aut)
        {
            settings_Load();

            CurrentUser cu = getToken(aut);



            Svar s = UpdateApartment(cu.token, objekt, hqobjektsID);



            return s;
        }

        private Svar CreateEstate(string token, Estate fastighet)
        {
            // The prefixed token is also passed to GetEstates below, which therefore expects it to
            // start with "Bearer " already.
            token = "Bearer " + token;

            // Null properties are left out of the JSON, so only the fields set on fastighet are
            // posted.
            string json = JsonConvert.SerializeObject(fastighet,Formatting.Indented,
                                    new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore});

            // i is 0 when no listed estate matches both legal_name and city, and that selects the
            // POST branch. A match returns its id instead: e.g. an existing estate 42 gives a Svar
            // with id 42 and no further server call.
            int i = GetEstates(token, fastighet.legal_name, fastighet.city);
            if (i == 0)
            {
                //Skall skapas
                var client = new RestClient(BaseUrl + "/api/v4/estate");

                client.Timeout = -1;
                var request = new RestRequest(Method.POST);
                request.AddHeader("Authorization", token);

                request.AddJsonBody(json);

                IRestResponse response = client.Execute(request);


                Svar l = JsonConvert.DeserializeObject<Svar>(response.Content);

                return l;
            }
            else
            {
                // skickar felmeddelande att fastigheten finns och returnerar id.

                Svar s = new Svar();
                s.description = "";
                s.error = "";
                s.id = i;
                
                return s;
            }

            // om ett id hämtas så finns redan fastigheten med detta nam och ort så då skall den inte skapas osh befintligt ID skall returneras.
        }



        /// <summary>
        /// Posts the ad to the v3 ad endpoint without any duplicate check, unlike CreateEstate.
        /// </summary>
        private Svar CreateAd(string token, ObjectAd annons)
        {
            token = "Bearer "+ token;

            string json = JsonConvert.SerializeObject(annons,Formatting.Indented,
                                    new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore});

            
                var client = new RestClient(BaseUrl + "/api/v3/ad");

                client.Timeout = -1;
                var request = new RestRequest(Method.POST);
                request.AddHeader("Authorization", token);

            request.AddJsonBody(json);




            IRestResponse response = client.Execute(request);


               
               

                Svar l = JsonConvert.DeserializeObject<Svar>(response.Content);

            return l;


         }
       


        /// <summary>
        /// Hämtar alla förfrågningar som registerats på hyresvärdens objekt.
        /// </summary>
        /// <param name="aut"></param>
        /// <returns></returns>
        public RootReq GetReqList(Authentication aut)
        {
            // Logs in without calling settings_Load first, then sends one GET to the v2
            // requirements endpoint.
            CurrentUser cu = getToken(aut);

            string token = "Bearer " + cu.token;
            var client = new RestClient(BaseUrl + "/api/v2/requirements");
            client.Timeout = -1;
            var request = new RestRequest(Method.GET);
            request.AddHeader("Authorization", token);
            IRestResponse response = client.Execute(request);

            RootReq rl = JsonConvert.DeserializeObject<RootReq>(response.Content);

            return rl;
        }

        /// <summary>
        /// Posts to the v4 apartment endpoint; the estate link is whatever objekt.estate holds
        /// after SkapaHyresobjekt.
        /// </summary>
        private Svar CreateApartment(string token, Apartment objekt)
        {

            token = "Bearer " + token;

            string json = JsonConvert.SerializeObject(objekt,Formatting.Indented,
                                    new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });




            var client = new RestClient(BaseUrl + "/api/v4/apartment");

            client.Timeout = -1;
            var request = new RestRequest(Method.POST);
            request.AddHeader("Authorization", token);
            request.AddJsonBody(json);




            IRestResponse response = client.Execute(request);


            Svar l = JsonConvert.DeserializeObject<Svar>(response.Content);

            return l;
        }

        private Svar UpdateApartment(string token, Apartment objekt, int hoID)
        {
            //---------------------------
            token = "Bearer " + token;

            string json = JsonConvert.SerializeObject(objekt, Formatting.Indented,
                                    new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });


            // The target apartment is chosen by hoID in the path, e.g. hoID 17 gives
            // /api/v3/apartment/17. Because PATCH is used with nulls omitted, only the fields set
            // on objekt are sent.
            var client = new RestClient(BaseUrl + "/api/v3/apartment/"+hoID.ToString());

            client.Timeout = -1;
            var request = new RestRequest(Method.PATCH);
            request.AddHeader("Authorization", token);
            request.AddJsonBody(json);




            IRestResponse response = client.Execute(request);


            Svar l = JsonConvert.DeserializeObject<Svar>(response.Content);

            return l;
        }



        private ApartmentList GetApartments(string token)
        {
            token = "Bearer " + token;
            var client = new RestClient(BaseUrl + "/api/v4/apartment");
            client.Timeout = -1;
            var request = new RestRequest(Method.GET);
            request.AddHeader("Authorization", token);
            IRestResponse response = client.Execute(request);


            ApartmentList fl = JsonConvert.DeserializeObject<ApartmentList>(response.Content);


            return fl;
        }


        // kollar om fastigheten finns.
        private int GetEstates(string token, string namn, string ort)
        {
            // The token arrives already prefixed by CreateEstate, so it is used as is. The whole
            // v4 estate list is fetched in one request.
            var client = new RestClient(BaseUrl + "/api/v4/estate");
            client.Timeout = -1;
            var request = new RestRequest(Method.GET);
            request.AddHeader("Authorization", token);
            IRestResponse response = client.Execute(request);


            EstateList fl = JsonConvert.DeserializeObject<EstateList>(response.Content);

            // The same body is parsed again as Root, and its results are what the loop searches.
            Root r = JsonConvert.DeserializeObject<Root>(response.Content);

            //LOOOPA OCH TITTA UM SAMMA NAMN OCH ORT FINNS
            int id = 0;
            // Matching is exact and case-sensitive on both name and city. If several results
            // match, the last one's id is kept; with no match, id stays 0.
            foreach (Result res in r.results)
            {
                if (res.name.Equals(namn) && res.city.Equals(ort))
                {
                    id = res.id;
                }
            }
            

            return id; ;
        }






        /// <summary>
        /// Posts the username and password as a JSON body to the v1 token endpoint and returns the
        /// parsed CurrentUser. Callers read its token field directly and prefix it themselves.
        /// </summary>
        private CurrentUser getToken(Authentication aut)
        {


            var client = new RestClient(BaseUrl + "/api/v1/token");
            client.Timeout = -1;
            var request = new RestRequest(Method.POST);
            request.AddHeader("Content-Type", "application/json");
            // The anonymous object yields a JSON body with exactly two properties, username and
            // password.
            var body = JsonConvert.SerializeObject(new { username = aut.username, password = aut.password }, Formatting.Indented);
            request.AddParameter("application/json", body, ParameterType.RequestBody);
            IRestResponse response = client.Execute(request);


            CurrentUser cu = JsonConvert.DeserializeObject<CurrentUser>(response.Content);
            return cu;
        }




        /// <summary>
        /// Opens two registry keys: a per-user settings key, and the App Paths entry of an external
        /// program chosen by process bitness.
        /// </summary>
        private void settings_Load()
        {

            RegistryKey filPlats = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"SOftware\VB and VBA Program Settings\Dalrorio\Användarinformation");


            RegistryKey key;

            // IntPtr is 8 bytes only in a 64-bit process. There the Wow6432Node path is opened
            // explicitly, because a 64-bit process sees the 32-bit registry view only under that
            // node. A 32-bit process is redirected automatically, so it uses the plain path.
            if (System.Runtime.InteropServices.Marshal.SizeOf(typeof(IntPtr)) == 8)
            {
                // 64 bits process on 64 bits OS
                key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe");

            }
            else
            {
                key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe");

            }

        }



    }
}
