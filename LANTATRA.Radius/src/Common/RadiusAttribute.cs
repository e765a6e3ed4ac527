namespace LANTATRA.Radius.Common
{
	using System.Collections.Generic;
	using System.Text;

	/// <summary>
	/// One RADIUS attribute: its type and its value octets (RFC 2865 section 5).
	/// </summary>
	public class RadiusAttribute
	{
		public RadiusAttributeType Type;
		private byte[] value;

		public RadiusAttribute(RadiusAttributeType type, string text)
			: this(type, Encoding.UTF8.GetBytes(text))
		{
		}

		public RadiusAttribute(RadiusAttributeType type, byte[] data)
		{
			Type = type;
			value = data;
		}

		/// <summary>
		/// The value read as UTF-8 text.
		/// </summary>
		public string TextValue
		{
			get { return Encoding.UTF8.GetString(value); }
		}

		/// <summary>
		/// The value as raw octets (the RFC's "string" data type).
		/// </summary>
		public byte[] StringValue
		{
			get { return value; }
		}
	}

	/// <summary>
	/// The attributes of a packet, in packet order.
	/// </summary>
	public class RadiusAttributeList : List<RadiusAttribute>
	{
		public int CountType(RadiusAttributeType type)
		{
			return FindAll(a => a.Type == type).Count;
		}

		/// <summary>
		/// The first attribute of the type, or null.
		/// </summary>
		public RadiusAttribute Find(RadiusAttributeType type)
		{
			return Find(a => a.Type == type);
		}
	}
}
