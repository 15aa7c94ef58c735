using System;
using System.Net;
using System.Net.Sockets;

namespace AlleVia.Common.Extensions
{
    public static class IPAddressExtension
    {
        /// <summary>
        /// Returns byte array representation of an IPv4 address
        /// </summary>
        /// <param name="ipAddress"></param>
        /// <returns></returns>
        public static byte[] ToByteArrayIPv4(this IPAddress ipAddress)
        {
            // Only IPv4 is accepted, so the result is always four bytes in network order; IPv6 and
            // other families throw instead.
            if (ipAddress.AddressFamily != AddressFamily.InterNetwork)
                throw new NotSupportedException("Extension method is not supported for other than IPv4 protocol.");

            return ipAddress.GetAddressBytes();
        }
    }
}
