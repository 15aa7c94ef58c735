using System;
using System.Threading;
using System.Threading.Tasks;

namespace AlleVia.Common.Threading
{
    /// <summary>
    /// This class allows to mark an operation as done depending on the state of all the steps.
    /// It becomes very useful for operations that are split over threads.
    /// It is thread safe, and allows a termination callback to be set at initialization.
    /// 
    /// The <see cref="AddSteps"/> can be called to add steps to the totality of the multi thread operation.
    /// </summary>
    public class MultiThreadOperation
    {
        private Action _callback;
        private ReaderWriterLockSlim _locker = new ReaderWriterLockSlim();

        private int _stepsCount = 0;
        private int _stepsDone = 0;

        /// <summary>
        /// Initialize a new <see cref="MultiThreadOperation"/> with an expected number of steps.
        /// After initial steps are done, termination callback will be raised.
        /// </summary>
        /// <param name="initSteps"></param>
        /// <param name="callback"></param>
        public MultiThreadOperation(int initSteps, Action callback)
        {
            _callback = callback;
            // With zero initial steps the callback fires only after steps are added and then
            // completed.
            AddSteps(initSteps);
        }

        /// <summary>
        /// Add the specified number of steps to the total operation.
        /// This method is thread safe.
        /// </summary>
        /// <param name="count">Number of additional steps.</param>
        public void AddSteps(int count)
        {
            _locker.EnterWriteLock();
            _stepsCount += count;
            _locker.ExitWriteLock();
        }

        /// <summary>
        /// Mark one step as done.
        /// This method is thread safe.
        /// </summary>
        public void StepDone()
        {
            _locker.EnterWriteLock();
            _stepsDone++;
            // Fires only when the counts become equal, so surplus StepDone calls do not fire it,
            // and steps added after it fired make it fire again once they are done.
            if (_stepsDone == _stepsCount)
                Task.Factory.StartNew(_callback);
            _locker.ExitWriteLock();
        }
    }
}
