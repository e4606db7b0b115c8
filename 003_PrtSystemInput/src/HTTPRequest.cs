/*
 * Parses a URL-encoded form string into name/value pairs and returns them by name; SetupRequest
 * must run before Form, and repeated calls add to the same collection.
 */
namespace PrtSystemInput
{
    using System;
    public class HTTPRequest
    {
        public void SetupRequest(string http_input_stream){
            string[] pairs, pieces;
            bool fValue;
            string outKey, outValue;
            pairs = http_input_stream.Split('&');
            pieces = http_input_stream.Split('=');

            fValue = false;
            outKey = "";
            outValue = "";


            foreach(string s in pairs){
                fValue = false;
                pieces = s.Split('=');
                // Pieces alternate key then value, so "a=b=c" adds a=b and leaves c as a key with
                // no value, and a pair with no '=' adds nothing.
                foreach(string s2 in pieces){
                    if(!fValue){
                        outKey = System.Net.WebUtility.UrlDecode(s2.Trim());
                        fValue = true;
                    }else{
                        fValue = false;
                        request_nvp.Add(outKey, System.Net.WebUtility.UrlDecode(s2.ToString()));
                    }
                }
            }
        }

        public string Form(string s_variable){
            // Returns null for an unknown name; a repeated name yields its values joined by
            // commas.
            return(request_nvp[s_variable]);
        }

        private System.Collections.Specialized.NameValueCollection request_nvp = new System.Collections.Specialized.NameValueCollection();
    }
}
