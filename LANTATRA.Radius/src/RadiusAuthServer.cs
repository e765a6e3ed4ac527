using System;
using System.Net.Sockets;
using LANTATRA.Radius.Common;
using LANTATRA.Utils;


namespace LANTATRA.Radius
{
    /// <summary>
    /// This class is a specialized RADIUS server for handling authentication requests
    /// </summary>
    public class RadiusAuthServer : RadiusServer
    {
        /// <summary>
        /// Constructs the Radius server
        /// </summary>
        /// <param name="port">The UDP port that the server will listen on</param>
        public RadiusAuthServer(int port, string dataAccessAssemblyName)
            : base(port, 25, "CATRadiusAuthServer", dataAccessAssemblyName)
        {
        }

        /// <summary>
        /// Main packet handling function
        /// </summary>
        /// <param name="buffer"></param>
        protected override void ProcessRadiusPacketBuffer(RadiusPacketBuffer buffer)
        {
          
            LogManagement.AddToLog("", false, "");
            LogManagement.AddToLog("New Authentication Query at: " + System.DateTime.Now.ToShortDateString() + " " + System.DateTime.Now.ToShortTimeString(), false, "");
            LogManagement.AddToLog("From IP: " + buffer.RemoteEndPoint.ToString(), false, "");
            
            /*
             * If a packet that isn't Access-Request are received on this port, then this is a message
             * to the administrator reporting the problem.
             */
            
            string clientIpAddress = buffer.RemoteEndPoint.ToString();

            if (buffer.CodeType != RadiusCodeType.ACCESS_REQUEST)
            {
                System.Diagnostics.EventLog.WriteEntry(this.ServiceName, "A non-authentication packet was detected.", System.Diagnostics.EventLogEntryType.Warning);
                LogManagement.AddToLog("A non-authentication packet was detected.", false, "SYS");
                ReleasePacketBuffer(buffer);
                return;
            }


            /* 
             * All RADIUS packet should have a shared secret inorder to encrypt
             * the authenticator.
             */

                
            byte[] sharedSecret = GetSharedSecret(buffer.RemoteEndPoint);
 
            /*
             * If packet doesn't contain a User-Name attribute it's garbage, and 
             * an Access-Reject need to be replied.
             */

            if (buffer.Attributes.CountType(RadiusAttributeType.USER_NAME) == 0)
            {
                buffer.Attributes.Clear();
                buffer.CodeType = RadiusCodeType.ACCESS_REJECT;
                buffer.Attributes.Add(new RadiusAttribute(RadiusAttributeType.REPLY_MESSAGE, "Access-Request must specify User-Name in this implementation."));
                buffer.Serialize(ref sharedSecret);
                AsyncBeginSend(buffer);
                return;
            }

            /* 
             * If the packet doesn't contain a user password, it's garbage and an Access-Reject need to be
             * replied
             */

            if (buffer.Attributes.CountType(RadiusAttributeType.USER_PASSWORD) == 0)
            {
                buffer.Attributes.Clear();
                buffer.CodeType = RadiusCodeType.ACCESS_REJECT;
                buffer.Attributes.Add(new RadiusAttribute(RadiusAttributeType.REPLY_MESSAGE, "Access-Request must specify User-Password in this implementation."));
                buffer.Serialize(ref sharedSecret);
                AsyncBeginSend(buffer);
                return;
            }

            
            RadiusAttribute prxy = null;
            //If the radius server is executing in proxy mode there must not be an answer withou the other (RFC - 2865 June 2000 http://www.freeradius.org/rfc/rfc2865.html#Authentication)
            bool proxyDetected = false; 
            if (buffer.Attributes.CountType(RadiusAttributeType.PROXY_STATE) > 0)
            {
                LogManagement.AddToLog("Detected Proxy-State", false, "");
                prxy = buffer.Attributes.Find(RadiusAttributeType.PROXY_STATE);
                proxyDetected = true;
            }

            /* 
             * We are still in the game! The packet indicate that a Radius authentication process is in 
             * progress.
             */

            RadiusAttribute userNameAttribute = buffer.Attributes.Find(RadiusAttributeType.USER_NAME);
            RadiusAttribute passwordAttribute = buffer.Attributes.Find(RadiusAttributeType.USER_PASSWORD);

            byte[] passwordBytes = passwordAttribute.StringValue;
            string userName = userNameAttribute.TextValue;


            LogManagement.AddToLog("UserName = " + userNameAttribute.TextValue, false, "");

            string userOTP = PAPAuthenticator.papRadiusPasswordDec(sharedSecret, buffer.Authenticator, passwordBytes);

            if (GlobalValues.HideOTPText.Equals("FALSE"))
            {
                LogManagement.AddToLog("UserOTP = " + userOTP, false, "");
            }
            else
            {
                LogManagement.AddToLog("UserOTP = *****", false, "");
            }

            
            //check Authenticate User account - FALSE / TRUE / SENT
            int ret = CATAuthenticator.Authenticate(userName.Trim(), userOTP, clientIpAddress);
            if (ret != 0)
            {
                buffer.Attributes.Clear();
                string RepplyMsg = "";
                switch (ret)
                {
                    case 1:
                        LogManagement.AddToLog("Validator faild. RC: " + CATAuthenticator.ErrorMsg, false, "");
                        RepplyMsg = "Invalid User-Name and/or User-Password.";
                        buffer.CodeType = RadiusCodeType.ACCESS_REJECT;
                        break;
                    case 2:
                        RepplyMsg = "OTP was sent. Please use OTP to Login.";
                        buffer.CodeType = RadiusCodeType.ACCESS_CHALLENGE; //User Send OTP.
                        break;
                    case 3:
                        RepplyMsg = "Failed to send OTP. Check with your Administrator.";
                        buffer.CodeType = RadiusCodeType.ACCESS_REJECT;
                        break;
                }
                if (proxyDetected)
                {
                    buffer.Attributes.Add(new RadiusAttribute(RadiusAttributeType.PROXY_STATE, prxy.StringValue));
                }
                buffer.Attributes.Add(new RadiusAttribute(RadiusAttributeType.REPLY_MESSAGE, RepplyMsg));
                buffer.Serialize(ref sharedSecret);
                AsyncBeginSend(buffer);
                return;
            }

            /* 
             * If we are still around here, the player has been successfully authenticated
             */
            LogManagement.AddToLog("Successfuly Authenticated.", true, "");
            buffer.Attributes.Clear();
            if (proxyDetected)
            {
                buffer.Attributes.Add(new RadiusAttribute(RadiusAttributeType.PROXY_STATE, prxy.StringValue));
            }
            buffer.CodeType = RadiusCodeType.ACCESS_ACCEPT;
            buffer.Serialize(ref sharedSecret);
            AsyncBeginSend(buffer);
            LogManagement.AddToLog("Buffers cleared", true, "");
            
        }
    }
}
