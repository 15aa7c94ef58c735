/*
 * Forces garbage collections through the Refuse4 interface: each method collects, waits for
 * pending finalizers, then collects again so objects released by finalizers are reclaimed too; a
 * shared flag skips calls that arrive while one is running.
 */
using System;
using System.Runtime.InteropServices;

namespace EvnoNor4 {
    
    [Guid("EFBBB6A3-BA8E-409F-B576-A86209613259")]
    public class DotNetRefuse4 : Refuse4
    {
        /// <summary>
        /// Set for the duration of either method, so a re-entrant call returns without collecting.
        /// </summary>
        private bool m_Collecting;

        public DotNetRefuse4()
        {
        }
        
        public void Collect()
        {
            if (!m_Collecting)
            {
                m_Collecting = true;
                System.GC.Collect();
                System.GC.WaitForPendingFinalizers();
                // The second pass frees objects whose finalizers ran during the wait.
                System.GC.Collect();
                m_Collecting = false;
            }
        }
        
        void Refuse4.CollectAllGenerations()
        {
            if (!m_Collecting)
            {
                m_Collecting = true;
                // Collecting up to MaxGeneration covers every generation.
                int gen = System.GC.MaxGeneration;
                System.GC.Collect(gen);
                System.GC.WaitForPendingFinalizers();
                System.GC.Collect(gen);
                m_Collecting = false;
            }
        }
    }

    public interface Refuse4
    {
        void Collect();
        void CollectAllGenerations();
    }
}
