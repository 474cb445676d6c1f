/*
 * Advise registers the object passed in and returns a cookie; a later Unadvise call takes that
 * same cookie to remove the registration.
 */
using System;
using System.Runtime.InteropServices;

namespace COMMETROLib
{
    [Guid("4E091630-0F23-11D2-8A35-00A0C995395D")]
    [TypeLibType(2)]
    public interface IEvents_EventProvider
    {
        void Advise([In] object pUnk, [Out] out int pdwCookie);

        void Unadvise([In] int dwCookie);
    }
}
