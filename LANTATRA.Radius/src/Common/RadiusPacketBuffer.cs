namespace LANTATRA.Radius.Common
{
	using System;
	using System.Security.Cryptography;

	/// <summary>
	/// A UDP packet buffer read and written as a RADIUS packet (RFC 2865 section 3): Code,
	/// Identifier, Length, Authenticator, then the attributes.
	/// </summary>
	public class RadiusPacketBuffer : UDPPacketBuffer
	{
		public const int MIN_PACKET_LENGTH = 20;
		public const int MAX_PACKET_LENGTH = 4096;

		public enum ParseError
		{
			None,
			InvalidPacketLength,
			InvalidCodeField,
			InvalidLengthField,
			InvalidAttributeLengthField
		}

		public RadiusCodeType CodeType;
		public byte Identifier;
		/// <summary>
		/// The Request Authenticator of the packet that was parsed; Serialize keeps it.
		/// </summary>
		public byte[] Authenticator = new byte[16];
		public RadiusAttributeList Attributes = new RadiusAttributeList();

		/// <summary>
		/// Reads Data[0..DataLength) into the fields. Octets past the Length field are padding and
		/// are ignored. Code, Identifier and Authenticator are set before the attributes are read,
		/// so a reply can still be built after InvalidAttributeLengthField.
		/// </summary>
		public ParseError Parse()
		{
			Attributes.Clear();
			if (DataLength < MIN_PACKET_LENGTH || DataLength > MAX_PACKET_LENGTH)
				return ParseError.InvalidPacketLength;
			if (!Enum.IsDefined(typeof(RadiusCodeType), Data[0]))
				return ParseError.InvalidCodeField;
			CodeType = (RadiusCodeType)Data[0];
			Identifier = Data[1];
			int length = (Data[2] << 8) | Data[3];
			if (length < MIN_PACKET_LENGTH || length > MAX_PACKET_LENGTH || length > DataLength)
				return ParseError.InvalidLengthField;
			Buffer.BlockCopy(Data, 4, Authenticator, 0, 16);

			int pos = MIN_PACKET_LENGTH;
			while (pos < length)
			{
				int attrLength = (pos + 1 < length) ? Data[pos + 1] : 0;
				if (attrLength < 2 || pos + attrLength > length)
					return ParseError.InvalidAttributeLengthField;
				byte[] value = new byte[attrLength - 2];
				Buffer.BlockCopy(Data, pos + 2, value, 0, value.Length);
				Attributes.Add(new RadiusAttribute((RadiusAttributeType)Data[pos], value));
				pos += attrLength;
			}
			return ParseError.None;
		}

		/// <summary>
		/// Writes CodeType, Identifier and Attributes into Data as a reply to the parsed request,
		/// with the Response Authenticator MD5(Code + Identifier + Length + Request Authenticator +
		/// Attributes + secret), and sets DataLength.
		/// </summary>
		public void Serialize(ref byte[] secret)
		{
			int pos = MIN_PACKET_LENGTH;
			foreach (RadiusAttribute attr in Attributes)
			{
				byte[] value = attr.StringValue;
				Data[pos] = (byte)attr.Type;
				Data[pos + 1] = (byte)(value.Length + 2);
				Buffer.BlockCopy(value, 0, Data, pos + 2, value.Length);
				pos += value.Length + 2;
			}
			Data[0] = (byte)CodeType;
			Data[1] = Identifier;
			Data[2] = (byte)(pos >> 8);
			Data[3] = (byte)(pos & 0xFF);
			Buffer.BlockCopy(Authenticator, 0, Data, 4, 16);

			byte[] hashInput = new byte[pos + secret.Length];
			Buffer.BlockCopy(Data, 0, hashInput, 0, pos);
			Buffer.BlockCopy(secret, 0, hashInput, pos, secret.Length);
			using (MD5 md5 = MD5.Create())
			{
				Buffer.BlockCopy(md5.ComputeHash(hashInput), 0, Data, 4, 16);
			}
			DataLength = pos;
		}
	}
}
