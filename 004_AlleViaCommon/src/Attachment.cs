/*
 * Keeps at most one attachment per owner, in a dictionary shared by all attachments with the same
 * TOwner, and tells each attachment which owner it is bound to.
 */
using System;
using System.Collections.Generic;

namespace AlleVia.Common
{
    [Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
    public abstract class Attachment<TOwner>
    {
        protected static Dictionary<TOwner, Attachment<TOwner>> attachments = new Dictionary<TOwner, Attachment<TOwner>>();

        protected TOwner owner;

        /// <summary>
        /// Attaching a new value detaches the old one by setting its owner to default; passing null
        /// only detaches it and removes the entry. The owner must be usable as a dictionary key.
        /// </summary>
        public static T Attach<T>(T attachment, TOwner owner) where T: Attachment<TOwner>
        {
            if (attachments.ContainsKey(owner))
            {
                attachments[owner].Attach(default(TOwner));
                if (attachment == null)
                    attachments.Remove(owner);
            }

            if (attachment != null)
            {
                attachment.Attach(owner);
                attachments[owner] = attachment;
            }

            return attachment;
        }

        protected virtual void Attach(TOwner newOwner)
        {
            this.owner = newOwner;
        }
    }
}
