namespace LANTATRA.Radius.Common
{
	/// <summary>
	/// RADIUS packet codes (RFC 2865 section 3). The server files spell the codes they use in two
	/// ways, so those codes carry both names with one value.
	/// </summary>
	public enum RadiusCodeType : byte
	{
		AccessRequest = 1,
		ACCESS_REQUEST = 1,
		AccessAccept = 2,
		ACCESS_ACCEPT = 2,
		AccessReject = 3,
		ACCESS_REJECT = 3,
		AccountingRequest = 4,
		AccountingResponse = 5,
		AccessChallenge = 11,
		ACCESS_CHALLENGE = 11,
		StatusServer = 12,
		StatusClient = 13,
		Reserved = 255
	}

	/// <summary>
	/// RADIUS attribute types (RFC 2865 section 5) used by the server, under both spellings.
	/// </summary>
	public enum RadiusAttributeType : byte
	{
		UserName = 1,
		USER_NAME = 1,
		UserPassword = 2,
		USER_PASSWORD = 2,
		ReplyMessage = 18,
		REPLY_MESSAGE = 18,
		ProxyState = 33,
		PROXY_STATE = 33
	}
}
