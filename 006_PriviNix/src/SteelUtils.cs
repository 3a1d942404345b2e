using System;
using System.Collections.Generic;
using EnvDTE;
using System.Windows.Forms;

using System.Security.Permissions;
using System.Security.Principal;


namespace PriviNix
{
    public class SteelErrorException : Exception
    {
        public SteelErrorException(string format, params object[] args)
            : base(string.Format("Error ... " + format, args))
        {
        }
    }

    public class EnumList<T, U> : List<T>
    {
        protected int index = 0;
        public EnumList()
        {
        }

        public void CopyEnumElement(ref T dest, T src)
        {
            dest = src;
        }

        public int Clone(out U ppEnum)
        {
            ppEnum = default(U);

            return unchecked((int)0x80004001); // E_NOTIMPL
        }

        // Make sure to reset both the element list and the index state
        public new void Clear()
        {
            index = 0;
            base.Clear();
        }

        // Use the CLR clone mechanism.
        public new List<T> Clone()
        {
            return new List<T>(this);
        }

        // This is the same as Count.
        public int GetCount(out uint pcelt)
        {
            pcelt = (uint)this.Count;
            return 0; // S_OK
        }

        public int Next(uint celt, T[] rgelt, ref uint pceltFetched)
        {
            pceltFetched = 0;
            int i;
            int rgeltIndex = 0;

            // Make sure to copy only celt elements from the source array.
            try
            {
                int bounds;
                if (index + celt <= this.Count)
                    bounds = index + (int)celt;
                else
                    bounds = Count;

                for (i = index; i < bounds; ++i)
                {
                    rgelt[rgeltIndex] = this[i];
                    ++pceltFetched;
                    ++index;
                    ++rgeltIndex;
                }
            }
            catch
            {
                pceltFetched = 0;
                return unchecked((int)0x80004005); // E_FAIL
            }
            return (pceltFetched < celt) ? 1 : 0; // S_FALSE when fewer than celt were left
        }

        public int Reset()
        {
            index = 0;
            return 0;
        }

        public int Skip(uint celt)
        {
            if (celt + index > Count)
                return 1; // S_FALSE
            index += (int)celt;
            return 0; // S_OK
        }
    }

}
