/*
 * Talks to an e-signing HTTP API: it posts agreements as JSON, fetches the status of one or all
 * agreements, and can upload a file first and attach it to a new agreement. Attachment and
 * AvtalmedFil are the request shapes serialized by Newtonsoft.Json, and Felmeddelande and
 * FieldError are the shapes used to read error bodies. Each AgreementClient method builds its own
 * WebClient with the accessKey and accountId headers taken from the Inställningar argument, so no
 * state is shared between calls apart from BaseUrl. Results and most failures come back as plain
 * strings.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using System.IO;     // for stream reader
using System.Net;    // for web exception
using System.Text;

namespace eavt35
{
/// <summary>
/// Newtonsoft.Json uses the lowercase property names as JSON keys. SkickaEavtalStorFil also fills
/// one of these from the file-upload reply.
/// </summary>
public class Attachment
    {
        string name_;
        string data_;
        string optType_;

        public string name {
	        get { return name_; }
	        set { name_ = value; }
        }


        public string data {
	        get { return data_; }
	        set { data_ = value; }
        }

        public string optType {
	        get { return optType_; }
	        set { optType_ = value; }
        }
    }
    
    
/// <summary>
/// The body of an agreement POST. Newtonsoft.Json's default settings write properties that are not
/// set as null, so an agreement built without notimess is sent with "notimess": null.
/// </summary>
public class AvtalmedFil
{
        string name_;
        string type_;
        Parties parties_;
        string text_;
        List<Attachment> attachments_;
        string expireIn_;

        NotificationMessages notimess_;
        
     
        public string name
        {
	        get { return name_; }
	        set { name_ = value; }
        }


        public string type
        {
	        get { return type_; }
	        set { type_ = value; }
        }

        public Parties parties
        {
	        get { return parties_; }
	        set { parties_ = value; }
        }

        public string text
        {
	        get { return text_; }
	        set { text_ = value; }
        }


        public List<Attachment> attachments
        {
	        get { return attachments_; }
	        set { attachments_ = value; }
        }

        public string expireIn
        {
	        get { return expireIn_; }
	        set { expireIn_ = value; }
        }

        public NotificationMessages notimess
        {
	        get { return notimess_; }
	        set { notimess_ = value; }
        }



}

    
    
public class AgreementClient
    {
    // Base address of the e-signing API: the setting eavtal_url (environment variable EAVTAL_URL or app
    // setting eavtal_url); without one, the stand-in server on this machine (stubs/WebApiStandIn).
    public static string BaseUrl
    {
        get { return (Environment.GetEnvironmentVariable("EAVTAL_URL") ?? System.Configuration.ConfigurationManager.AppSettings["eavtal_url"] ?? "http://127.0.0.1:8780").TrimEnd('/'); }
    }





    /// <summary>
    /// Returns the response body on success. After a WebException it returns the joined field-error
    /// messages if there are any, the raw error body if there are none, and "" when no response
    /// arrived.
    /// </summary>
    public string SkickaEavtal(List<Attachment> bilagor, Parties partieslista, Inställningar inst)
    {
            WebClient client = new WebClient();
            WebHeaderCollection header = new WebHeaderCollection();
            header.Add("accessKey", inst.accessKey);
            header.Add("accountId", inst.accountId);
            
            // This overload takes a single "name:value" string rather than a name and a value.
            header.Add("Accept-Language:sv");
            
            client.Encoding = System.Text.Encoding.UTF8;
            // Assigning Headers replaces the client's collection, so the content type is set after
            // this line so that it lands in the new collection.
            client.Headers = header;
            client.Headers[HttpRequestHeader.ContentType] = "application/json";
            
            // This writes to the caller's Inställningar, so the caller still sees type "ATTACHED"
            // after the call whenever text was empty.
            if (String.IsNullOrEmpty(inst.text))
            {
                inst.type = "ATTACHED";
            }
            
            // Notifications
            NotificationMessages notimess = new NotificationMessages();
		    // All requested notification events travel as one comma-separated string in a single
		    // field.
		    notimess.type = "posted,rejected,autoRejectionReminder,signed,closed";
            
            AvtalmedFil avtal = new AvtalmedFil {name = inst.name, type = inst.type, parties = partieslista, text = inst.text, expireIn = inst.expireIn, attachments = bilagor, notimess = notimess };
                    
            var json = JsonConvert.SerializeObject(avtal);
                        

            try
            {         
                // test
                   var response = "";
                   // The reply bytes are decoded with client.Encoding, which is UTF-8 here.
                   return client.UploadString(new Uri(BaseUrl + "/v2/agreements.json"), "POST", json);
                
            }
            catch (WebException we)
            {
                var resp = "";

                // Response is null when no HTTP answer was received, for example when the
                // connection fails, and resp then stays "".
                if (we.Response != null)
                {
                    using (var httpResponse = (HttpWebResponse)we.Response)
                    using (var reader = new StreamReader(httpResponse.GetResponseStream()))
                    {
                        resp = reader.ReadToEnd();
                        
                        Felmeddelande fel = JsonConvert.DeserializeObject<Felmeddelande>(resp);
                        
                        
                        var str = "";
                        
                        if (fel != null && fel.fieldErrors != null)
                        {
                            // For field messages "a" and "b", str becomes "a;b;", and the step
                            // below trims it to "a;b".
                            foreach(FieldError felf in fel.fieldErrors)
                            {
                                str = str + felf.message +  ";";
                            }
                        }
                        
                        // The trailing separator is only removed when at least one message was
                        // collected. Otherwise resp keeps the raw error body.
                        if (str.Length > 0)
                        {
                            str = str.Remove(str.Length - 1);
                            resp = str;
                        }
                        
                       
                    }
                }
                
                return resp;
            }


    }
    
    
    // Hämta status för alla avtal
    public string HämtaAllaAvtal(Inställningar inst)
    {
            // A GET on the same collection path used for posting. Unlike SkickaEavtal, it sends no
            // Accept-Language header.
            WebClient client = new WebClient();
            WebHeaderCollection header = new WebHeaderCollection();
            header.Add("accessKey", inst.accessKey);
            header.Add("accountId", inst.accountId);
            
            client.Encoding = System.Text.Encoding.UTF8;
            client.Headers = header;
            client.Headers[HttpRequestHeader.ContentType] = "application/json";
            
        
                    
            // Every exception is caught and its Message is returned as the result, so callers
            // receive error text and response bodies in the same string form.
            try
            {         
                // test
                   var str = client.DownloadString(BaseUrl + "/v2/agreements.json"); 
                   
                    return str;

               
                
            }
            catch (Exception e)
            {
                var response = e.Message;
                
                return response;
            }

    }
    
    
    // Hämta status för ett avtal
    public string HämtaEttAvtal(Inställningar inst, Avtal avt)
    {
            WebClient client = new WebClient();
            WebHeaderCollection header = new WebHeaderCollection();
            header.Add("accessKey", inst.accessKey);
            header.Add("accountId", inst.accountId);
            
            client.Encoding = System.Text.Encoding.UTF8;
            client.Headers = header;
            client.Headers[HttpRequestHeader.ContentType] = "application/json";
            
        
                    
            // The URL is built by plain concatenation: referenceNumber "123" gives BaseUrl +
            // "/v2/agreements/123.xml", which asks for XML rather than JSON.
            try
            {         
                // test
                   var str = client.DownloadString(BaseUrl + "/v2/agreements/" + avt.referenceNumber + ".xml");
                   
                    return str;

               
                
            }
            catch (Exception e)
            {
                var response = e.Message;
                
                return response;
            }

    }
    
    
    
    

    
     // skicka e-avtal med attachment
    public string SkickaEavtalStorFil(List<Attachment> bilagor, Parties partieslista, Inställningar inst, string filepath)
    {
            // Two requests run in order on the same client: the file upload first, then the
            // agreement POST. The upload sits outside the try block, so an exception from it
            // leaves the method rather than being returned as text.
            WebClient client = new WebClient();
            WebHeaderCollection header = new WebHeaderCollection();
            header.Add("accessKey", inst.accessKey);
            header.Add("accountId", inst.accountId);
            
            client.Encoding = System.Text.Encoding.UTF8;
            client.Headers = header;
            client.Headers[HttpRequestHeader.ContentType] = "application/json";
   
           
            
            // add the big file
	
                var response = client.UploadFile(BaseUrl + "/v2/files/attachment/agreement", "POST", filepath);
                // The upload reply is decoded with UTF-8 and read as an Attachment. The attachment
                // is appended to the caller's bilagor list, so the caller's list grows by one when
                // the reply parses.
                var replystring = client.Encoding.GetString(response);
                
               Attachment att = JsonConvert.DeserializeObject<Attachment>(replystring); 
               // If the reply parses to null, nothing is added and the agreement is still posted
               // with only the given attachments.
               if (att != null) bilagor.Add(att);
              

               // Send the agreement
               
                if (String.IsNullOrEmpty(inst.text))
                {
                    inst.type = "ATTACHED";
                }
                
           
                
                // notimess is left unset here, so this agreement is sent with no notification
                // settings, unlike in SkickaEavtal.
                AvtalmedFil avtal = new AvtalmedFil {name = inst.name, type = inst.type, parties = partieslista, text = inst.text, expireIn = inst.expireIn, attachments = bilagor };
                
                

                
                var json = JsonConvert.SerializeObject(avtal);
                    
                    try
                    {
                      
                   
                        // This posts to the .xml path, while SkickaEavtal posts the same kind of
                        // body to the .json path.
                        var postresponse = client.UploadString(new Uri(BaseUrl + "/v2/agreements.xml"), "POST", json);

                        return postresponse;
                        
                    }
                    catch (Exception e)
                    {
                        var errorResponse = e.Message;
                        
                        return errorResponse;
                    }
    }
    
    
    

}


/// <summary>
/// The JSON error body read after a failed agreement POST. SkickaEavtal reads only the message of
/// each entry in fieldErrors.
/// </summary>
public class Felmeddelande
    {
        string code_;
        string message_;
        string developerMessage_;
        List<FieldError> fieldErrors_;
        
        public string code 
        {
	        get { return code_; }
	        set { code_ = value; }
        }

        public string message 
        {
	        get { return message_; }
	        set { message_ = value; }
        }

        public string developerMessage 
        {
	        get { return developerMessage_; }
	        set { developerMessage_ = value; }
        }
        
        public List<FieldError> fieldErrors 
        {
	        get { return fieldErrors_;   }
	        set { fieldErrors_ = value; }
        }
        
    }

    /// <summary>
    /// One entry in Felmeddelande.fieldErrors. Its message values are joined with ";" to form the
    /// string returned to the caller.
    /// </summary>
    public class FieldError
    {
        string code_;
        string message_;
        string developerMessage_;                

        public string code 
        {
	        get { return code_; }
	        set { code_ = value; }
        }

        public string message 
        {
	        get { return message_; }
	        set { message_ = value; }
        }

        public string developerMessage 
        {
	        get { return developerMessage_; }
	        set { developerMessage_ = value; }
        }
        
    }




}
