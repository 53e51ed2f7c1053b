/*
 * Each character has the key subtracted, and the key then grows by 1789 for the next position.
 */
using System.Resources;
using System.Reflection.Emit;

namespace StringTools
{
	public class StringDecoder
	{
		public static string Decode(string text,int key)
		{
			char[] chars = text.ToCharArray();
			for(int p = 0; p < chars.Length; p+=1) 
			{
				chars[p] = (char) 	(  chars[p] - key );
				key += 1789;
			}
			return new string(chars);
		}
	}
}
