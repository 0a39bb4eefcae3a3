/*
 * Sends one text message over a WebSocket and blocks the caller until a reply or an error arrives.
 * Each send opens the connection, and the Opened handler sends the pending message. The
 * MessageReceived or Error handler then signals a shared AutoResetEvent, which releases the
 * waiting caller, and the caller closes the socket.
 */
using System;
using System.Threading;
using SuperSocket.ClientEngine;
using WebSocket4Net;

namespace Optimum_Sign.Classes_Traitement
{
    public class WebSocketHelper
    {
        private string _incomingMessage;
        private WebSocket webSocket;
        private string outgoingMessage;
        readonly AutoResetEvent messageReceivedEvent = new AutoResetEvent(false);


        public WebSocketHelper( string url)
        {
            try
            { 
                webSocket = new WebSocket(url);
            }
       
            catch
            {
                throw new Exception ("Url erroné ou null");
            }
         
            // The lambda reads outgoingMessage only when the connection opens, so the send methods
            // must set it before calling Open.
            webSocket.Opened += (sender, e) => WebSocket_Opened(sender, e, outgoingMessage);
            webSocket.Error += WebSocket_Error;
            webSocket.MessageReceived += WebSocket_MessageReceived;
        }

        public string EnvoyerWebSocket(string message)
        {
            outgoingMessage = message;
            Thread.Sleep(1000);
            webSocket.Open();
            // Returns after either a reply or an error; after an error the value returned is
            // whatever reply was stored earlier, or null if there is none.
            messageReceivedEvent.WaitOne();
            webSocket.Close();
            return _incomingMessage;
        }


        public string EnvoyerWebSocketInstant(string message)
        {
            outgoingMessage = message;
            System.Threading.Thread.Sleep(1000);
            webSocket.Open();
           
           
             // Waits at most three seconds; on timeout it returns the previously stored reply, or
             // null.
             messageReceivedEvent.WaitOne(3000, true);
           

            
            webSocket.Close();
            return _incomingMessage;
        }



        private void WebSocket_Opened(object sender, EventArgs e, string message)
        {
            webSocket.Send(message);
        }

        private void WebSocket_Error(object sender, ErrorEventArgs e)
        {
            var m = e.Exception.Message;
            messageReceivedEvent.Set();
        }

        private void WebSocket_MessageReceived(object sender, MessageReceivedEventArgs e)
        {
            _incomingMessage = e.Message;
            messageReceivedEvent.Set();
        }

    }
}
