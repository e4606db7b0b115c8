/*
 * Parses an ampersand-separated, URL-encoded string into name/value pairs; SetupRequest fills a
 * shared collection that Form then reads by name, so SetupRequest must run first.
 */
namespace ZalsaNor {
	using System;
	using System.Collections.Specialized;
	
	public class HTTPRequest {
		/// <summary>
		/// Repeated names keep every value, and the indexer joins them with commas, so
		/// "a=1&amp;a=2" reads back as "1,2".
		/// </summary>
		NameValueCollection request_nvp = new NameValueCollection();
		
		public void SetupRequest(string http_input_stream){
		string[] encoded_string_params, param_pair;
		bool use_param_name;
		string param_name, s_value;
		
		encoded_string_params = http_input_stream.Split('&');
		param_pair = http_input_stream.Split('=');
		
		use_param_name = false;
		param_name="";
		s_value="";
		
		foreach (string param in encoded_string_params) {
			param_pair = param.Split('=');
			
			// The toggle starts again at each pair, so "a=1&b=2" gives a→1, b→2, and a piece
			// without '=' adds nothing.
			use_param_name = false;
			foreach (string p_value in param_pair) {
				if (use_param_name == false) {
					// Extra '=' signs keep alternating, so "a=1=b" adds only a→1.
					param_name = System.Net.WebUtility.UrlDecode (p_value.Trim ());
					use_param_name = true;
				} else {
					use_param_name = false;
					// Only names are trimmed, so "a= 1" stores " 1".
					request_nvp.Add (param_name, System.Net.WebUtility.UrlDecode (p_value.ToString ()));
				}
			}
		}
	}
	
		public string Form(string s_variable) {
			// Returns null for a name that was never added.
			return(request_nvp[s_variable]);
		}
	}
}
