/*
 * Folds several int hash codes into one. It starts at 17 and, for each input in order, multiplies
 * by 31 and adds the input. The fixed-arity overloads and the params overload give equal results
 * for equal sequences.
 */
namespace LanteTix.MathNG
{
    public static class MiscTools
    {
        /// <summary>
        /// Example: (1,2) gives (17·31+1)·31+2 = 16370, while (2,1) gives 16400, so argument order
        /// changes the result.
        /// </summary>
        public static int CombineHashes(int h1, int h2)
        {
            // unchecked lets the multiplications wrap around on overflow instead of throwing, even
            // in a checked build.
            unchecked
            {
                var hashcode = 17;
                hashcode = (hashcode * 31) + h1;
                hashcode = (hashcode * 31) + h2;
                return hashcode;
            }
        }

        public static int CombineHashes(int h1, int h2, int h3)
        {
            unchecked
            {
                var hashcode = 17;
                hashcode = (hashcode * 31) + h1;
                hashcode = (hashcode * 31) + h2;
                hashcode = (hashcode * 31) + h3;
                return hashcode;
            }
        }

        public static int CombineHashes(int h1, int h2, int h3, int h4)
        {
            unchecked
            {
                var hashcode = 17;
                hashcode = (hashcode * 31) + h1;
                hashcode = (hashcode * 31) + h2;
                hashcode = (hashcode * 31) + h3;
                hashcode = (hashcode * 31) + h4;
                return hashcode;
            }
        }

        public static int CombineHashes(int h1, int h2, int h3, int h4, int h5)
        {
            unchecked
            {
                var hashcode = 17;
                hashcode = (hashcode * 31) + h1;
                hashcode = (hashcode * 31) + h2;
                hashcode = (hashcode * 31) + h3;
                hashcode = (hashcode * 31) + h4;
                hashcode = (hashcode * 31) + h5;
                return hashcode;
            }
        }

        public static int CombineHashes(int h1, int h2, int h3, int h4, int h5, int h6)
        {
            unchecked
            {
                var hashcode = 17;
                hashcode = (hashcode * 31) + h1;
                hashcode = (hashcode * 31) + h2;
                hashcode = (hashcode * 31) + h3;
                hashcode = (hashcode * 31) + h4;
                hashcode = (hashcode * 31) + h5;
                hashcode = (hashcode * 31) + h6;
                return hashcode;
            }
        }

        /// <summary>
        /// An empty array returns 17. A null array throws when foreach starts enumerating.
        /// </summary>
        public static int CombineHashes(params int[] hashes)
        {
            unchecked
            {
                var hashcode = 17;
                foreach (var h in hashes)
                {
                    hashcode = (hashcode * 31) + h;
                }
                return hashcode;
            }
        }
    }
}
