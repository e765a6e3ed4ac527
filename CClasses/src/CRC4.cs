namespace CClasses
{
	/// <summary> Implementation of the RC4 algorithm.
	/// 
	/// The following is the straightfrorward implementation of the RC4 stream
	/// cipher.  RC4 is a registered tradmark of RSA Data Security, Inc.
	/// </summary>
	public class CRC4
	{
		public CRC4(sbyte[] Key)
		{
			int j = 0;
			int index2 = 0;
			int index1 = 0;
			KeyState = new short[256];
			
			for (index1 = 0; index1 < KeyState.Length; index1++)
			{
				KeyState[index1] = (short) index1;
			}
			
			/* Assume only 256 element in KeyState array */
			for (index1 = 0; index1 < KeyState.Length; index1++)
			{
				short temp;
				int KeyVal;
				
				KeyVal = ((Key[j] < 0)?Key[j] + 256:Key[j]);
				
				index2 = (KeyVal + KeyState[index1] + index2) % KeyState.Length;
				
				temp = KeyState[index1];
				
				KeyState[index1] = KeyState[index2];
				
				KeyState[index2] = temp;
				
				
				j = (j + 1) % Key.Length;
			}
		}
		
		public virtual void  Initialize()
		{
			X = 0;
			Y = 0;
			State = new short[KeyState.Length];
			for (int i = 0; i < State.Length; i++)
			{
				State[i] = KeyState[i];
			}
		}
		
		/// <summary> Cleanup any memory used</summary>
		public virtual void  RC4Finalize()
		{
			State = null;
		}
		
		/// <summary> update (encrypt/decrypt)</summary>
		public virtual void  Update(sbyte[] Input, sbyte[] Output)
		{
			int x = X;
			int y = Y;
			int index1 = 0;
			short temp;
			
			for (index1 = 0; index1 < Input.Length; index1++)
			{
				x = (x + 1) % State.Length;
				y = (State[x] + y) % State.Length;
				
				temp = State[x];
				
				State[x] = State[y];
				
				State[y] = temp;
				
				int index2 = (State[x] + State[y]) % State.Length;
				
                Output[index1] = (sbyte)(Input[index1] ^ (sbyte)State[index2]);
			}
			X = x;
			Y = y;
		}
		
		protected internal short[] KeyState;
		protected internal short[] State;
		protected internal int X;
		protected internal int Y;
        
	}
}
