/*
 * Checks whether a web link answers with HTTP 200. isValid starts an asynchronous request, then
 * blocks until either RequestCallBack or a caller-supplied cancel event fires. A RequestState
 * carries the request to the callback, and the callback fills in the response and a status
 * message. The callback then sets the static allDone event that isValid waits on. The result is a
 * bool plus a status message: OKStatus on success, exception or fixed text on failure, and
 * CancelStatus when canceled.
 */
using System;
using System.Net;
using System.Threading;

namespace LP_Misc
{
    /// <summary>
    /// Passed to the callback as the async state. statusMessage stays "" if the callback caught a
    /// WebException for a cancelled request.
    /// </summary>
    public class RequestState
    {  
        // This class stores the request state of the request.
        public HttpWebRequest request;
        public HttpWebResponse response;
        public string statusMessage = "";

        public RequestState()
        {
            // set some default data 
            request = null;
            response = null;
        }

    }

    public class LinkChecker
    {

        public static string OKStatus = "OK";
        public static string EMPTYStatus = "Link address field is empty";
        public static string CancelStatus = "Canceled";

            // Internal member to hold Event Handle
        public static ManualResetEvent allDone = new ManualResetEvent(false);

       
        public static bool isValid(string linkAddress,out string statusMessage, ManualResetEvent cancelEvent)
        {
          
            if (linkAddress != null && !(linkAddress.Trim()== ""))
            {
              // Format should be: http:// or https:// 
              if (linkAddress.StartsWith("http://") || linkAddress.StartsWith("https://"))
                {
                   try
                   {
                       // Clears any Set left from an earlier call, which would otherwise end this
                       // wait at once.
                       allDone.Reset(); 
                       HttpWebRequest req = (HttpWebRequest)WebRequest.Create(linkAddress);
                    
                       RequestState rs = new RequestState();
                       rs.request = req;
                       // Set a browser user agent string to prevent URI.get blocking by web sites like Amazon
                       req.UserAgent = "Mozilla/5.0 (Windows NT 6.1; rv:2.0) Gecko/20110319 Firefox/4.0"; 


                       req.BeginGetResponse(new AsyncCallback(RequestCallBack), rs);

                    
          

                       WaitHandle[] AwaitableEvents = new WaitHandle[2];
                       AwaitableEvents[0] = allDone;
                       AwaitableEvents[1] = cancelEvent;

                       // WaitAny returns the index of the first signalled handle: 0 means the
                       // callback finished, 1 means cancelEvent was set first.
                       if (WaitHandle.WaitAny(AwaitableEvents) == 0)
                       {

                           if (rs.response != null)
                           {
                               rs.response.Close();
                           } 

                           statusMessage = rs.statusMessage;     
                           return statusMessage == OKStatus ? true : false;                      
                       }
                       else
                       {
                           // Got Cancel
                           req.Abort();
                           statusMessage = CancelStatus;
                           // A cancel reports CancelStatus and returns true.
                           return true;
                       }

                   }
                   
                   catch (WebException ex)
                   {
                       statusMessage = ex.Message;
                       return false;
                   }
                   catch (UriFormatException ex)
                   {
                       statusMessage = ex.Message;
                       return false;
                   }
                   
                }
                else  
                {
                    statusMessage = "Incorrect link format";                   
                }
            }
            else
            {
                statusMessage = EMPTYStatus;                
            }
             return false;
        }

     

        /// <summary>
        /// EndGetResponse throws WebException for error statuses such as 404, so those messages
        /// come from the exception. The non-OK branch covers non-error responses other than 200.
        /// </summary>
        private static void RequestCallBack(IAsyncResult asynchronousResult)
        {    
            RequestState rs = (RequestState)asynchronousResult.AsyncState;
            try
            {
                HttpWebRequest req = rs.request;

                rs.response = (HttpWebResponse)req.EndGetResponse(asynchronousResult);
                


            if (rs.response.StatusCode != HttpStatusCode.OK)
            {
                rs.statusMessage = "Link does not exist on the server";
            }
            else
            {
                rs.statusMessage = OKStatus;
            }
            
            }
            catch (WebException ex)
            {
                // Ignore WebExceptionStatus.RequestCanceled which is due to the Abort()
                if (ex.Status != WebExceptionStatus.RequestCanceled)
                {
                    rs.statusMessage = ex.Message;
                }            

            }

            // Reached after success and after a caught WebException, so the waiting isValid is
            // released in both cases.
            allDone.Set();
        }
      

    }
}
