namespace Solrimex.Communications
{
    /// <summary>
    /// Keeps the last characters read, so a read can stop when they match a given text.
    /// </summary>
    internal class CircularStringBuffer
    {
        char[] mBuffer;
        int mCount;
        int mStart;

        public CircularStringBuffer(int size)
        {
            mBuffer = new char[size];
        }

        public void Write(char c)
        {
            if (mBuffer.Length == 0)
                return;
            if (mCount < mBuffer.Length)
            {
                mBuffer[(mStart + mCount) % mBuffer.Length] = c;
                ++mCount;
            }
            else
            {
                mBuffer[mStart] = c;
                mStart = (mStart + 1) % mBuffer.Length;
            }
        }

        /// <summary>
        /// True when the last characters written end with match.
        /// </summary>
        public bool equals(string match)
        {
            if (match.Length > mCount)
                return false;
            int first = mCount - match.Length;
            for (int i = 0; i < match.Length; ++i)
            {
                if (mBuffer[(mStart + first + i) % mBuffer.Length] != match[i])
                    return false;
            }
            return true;
        }
    }
}
