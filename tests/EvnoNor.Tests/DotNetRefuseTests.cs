/*
 * Checks that DotNetRefuse reclaims an unreachable object with a finalizer, both through Collect
 * directly and through CollectAllGenerations on the Refuse interface, observed through a weak
 * reference.
 */
using System;
using System.Threading;
using NUnit.Framework;
using EvnoNor;

namespace EvnoNor.Tests
{
    public class DotNetRefuseTests
    {
        /// <summary>
        /// The empty finalizer puts the object on the finalization queue, so the tests cover that
        /// kind of object too.
        /// </summary>
        private class Finalizable
        {
            ~Finalizable() { }
        }

        // Made on a thread of its own, so that no stack still holds the object.
        private static WeakReference Abandon()
        {
            WeakReference weak = null;
            // The object is created inside the lambda on another thread, so only the weak
            // reference outlives that thread.
            Thread maker = new Thread(() => weak = new WeakReference(new Finalizable()));
            maker.Start();
            maker.Join();
            return weak;
        }

        [Test]
        public void CollectReclaimsAnObjectWithAFinalizer()
        {
            WeakReference weak = Abandon();
            new DotNetRefuse().Collect();
            // IsAlive is false only once the collector has reclaimed the target.
            Assert.That(weak.IsAlive, Is.False);
        }

        [Test]
        public void CollectAllGenerationsThroughTheInterfaceReclaimsAnObject()
        {
            WeakReference weak = Abandon();
            Refuse refuse = new DotNetRefuse();
            refuse.CollectAllGenerations();
            Assert.That(weak.IsAlive, Is.False);
        }
    }
}
