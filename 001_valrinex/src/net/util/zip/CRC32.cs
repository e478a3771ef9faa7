/*
 * Folds bytes into one int by XOR, shifting them by 0, 8, 16, 24 bits in turn. For example, bytes
 * 1 then 2 give 0x0201. The shift carries over between Update calls.
 */
namespace net.util.zip 
{
    public class CRC32
    {
        private int value = 0, shift = 0;
        
        public CRC32() 
        {
            value = 0;
            shift = 0;
        }
    
        public long GetValue()
        {
            return value;
        }
    
        public void Update(byte[] b) 
        {
            for (int i = 0; i < b.Length; i++) {
                value ^= b[i] << shift;
                shift += 8;
                if (shift == 32) shift = 0;
            }
        }
    }
}
