/*
 * Hands Quartz the one update job object given to the constructor for every trigger of that job
 * type, so each firing reuses the same instance; any other job type raises an ArgumentException.
 */
using System;
using Quartz;
using Quartz.Spi;
using static braleNex.Logging;

namespace braleNex.Updater
{
    public class AlvedorJobFactory : IJobFactory
    {
        private readonly AlvedorServiceUpdateJob _alvedorServiceUpdateJob;

        public AlvedorJobFactory(AlvedorServiceUpdateJob alvedorServiceUpdateJob)
        {
            _alvedorServiceUpdateJob = alvedorServiceUpdateJob;
        }

        public IJob NewJob(TriggerFiredBundle bundle, IScheduler scheduler)
        {
            if (bundle.JobDetail.JobType == typeof(AlvedorServiceUpdateJob))
            {
                ServiceLogger.Debug("UpdateJob requested.");
                return _alvedorServiceUpdateJob;
            }
            throw new ArgumentException("Unsupported Job requested - " + bundle.JobDetail.JobType.FullName);
        }

        /// <summary>
        /// Only logs the return; the shared instance is kept and handed out again by NewJob.
        /// </summary>
        public void ReturnJob(IJob job)
        {
            ServiceLogger.Debug(job.GetType().FullName + " returned.");
        }
    }
}
