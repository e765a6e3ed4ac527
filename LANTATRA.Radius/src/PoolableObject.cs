namespace LANTATRA.Radius
{
	/// <summary>
	/// Summary description for a PoolableObject.
	/// </summary>
	public class PoolableObject
	{
		/// <summary>
		/// Links pooled objects to each other and must be null whenever the object sits outside the
		/// pool.
		/// </summary>
		internal PoolableObject LinkedObject;
		public PoolableObject()
		{
			// The constructor calls the virtual Initialize, so a subclass override runs before the
			// subclass constructor body.
			Initialize();
		}

		public virtual void Initialize()
		{
			LinkedObject = null;
		}

		public virtual void UnInitialize()
		{
			LinkedObject = null;
		}

	}
}
