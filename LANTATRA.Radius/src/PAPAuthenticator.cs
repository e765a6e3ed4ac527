/*
 * Recovers a plain-text password from a RADIUS User-Password attribute hidden with the PAP scheme.
 * papRadiusPasswordDec pads the cipher text to whole 16-byte blocks. It then XORs each block in
 * turn with an MD5 of the shared secret followed by a 16-byte chain value. PAPEncryptBlock does
 * one such XOR in place.
 */
namespace LANTATRA.Radius
{
    using System;
    using System.Collections.Generic;
    using System.Text;
	using System.Security.Cryptography;
	using System.Collections;
    using LANTATRA.Radius.Common;

	/// <summary>
	/// Summary description for PAPAuthenticator.
	/// </summary>
	public static class PAPAuthenticator
	{
        /// <summary>
        /// Overwrites cipherData with its XOR against MD5(sharedSecret + first 16 bytes of
        /// authData); the ref parameters are only read or changed in place, never reassigned.
        /// </summary>
        private static void PAPEncryptBlock(ref byte[] sharedSecret, ref byte[] authData, ref byte[] cipherData)
		{
			MD5 md5 = new MD5CryptoServiceProvider();
			// Holds the secret followed by exactly 16 chain bytes, so a 6-byte secret gives a
			// 22-byte hash input.
			byte[] hash = new byte[sharedSecret.Length + 16];
			Buffer.BlockCopy(sharedSecret, 0, hash, 0, sharedSecret.Length);
			Buffer.BlockCopy(authData, 0, hash, sharedSecret.Length, 16);
			// XOR the first 16-bytes of the data block.
			BitArray dataBits = new BitArray(cipherData);
			BitArray hashBits = new BitArray(md5.ComputeHash(hash));
			dataBits = dataBits.Xor(hashBits);
			dataBits.CopyTo(cipherData,0);
		}
        /// <summary>
        /// The chain value starts as the request authenticator and then becomes the previous cipher
        /// block, so the blocks must be handled in order.
        /// </summary>
        public static string papRadiusPasswordDec(byte[] sharedSecret, byte[] rqAuthenticator, byte[] rqPassword)
        {

            int rqPWLength, paddedPWLength, blockCount;
            byte[] paddedPW;
            byte[] ramData = new byte[16];
            byte[] plainPWRow = new byte[16];

            rqPWLength = paddedPWLength = rqPassword.Length;
            // Pad out password if needed. Make sure encoded password is divisible by 16.
            if (rqPWLength % 16 != 0)
                paddedPWLength += (16 - (rqPWLength % 16));
            
            // Example: a 20-byte attribute is padded with zeros to 32 bytes, which gives two
            // blocks.
            paddedPW = new byte[paddedPWLength];
            Buffer.BlockCopy(rqPassword, 0, paddedPW, 0, rqPWLength);
            blockCount = paddedPWLength / 16;

            // Copy the request authenticator into the RAM data.
            Buffer.BlockCopy(rqAuthenticator, 0, ramData, 0, 16);
            string plainPW = "";
            for (int b = 0; b < blockCount; b++)
            {
                Buffer.BlockCopy(paddedPW, b * 16, plainPWRow, 0, 16);
                PAPEncryptBlock(ref sharedSecret, ref ramData, ref plainPWRow);
                // Zero bytes are stripped from each decoded block, which removes the padding but
                // also any zero byte inside the password.
                plainPW += Encoding.ASCII.GetString(plainPWRow).Replace("\0", "");
                // The next block's chain value is this block's cipher text, read from paddedPW,
                // not the decoded bytes.
                Buffer.BlockCopy(paddedPW, b * 16, ramData, 0, 16);
            }
            return plainPW;
        }
	}
}
