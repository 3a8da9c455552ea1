/*
 * Starts a Quartz scheduler that runs the update job through the injected factory on two triggers:
 * once about a minute after startup, and daily at a random time between 1:00 and 3:58. The factory
 * is attached before scheduling and starting, so each firing uses the factory's job.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Quartz;
using Quartz.Impl;
using static braleNex.Logging;

namespace braleNex.Updater
{
    public class AlvedorJobManager
    {
        private const int Waitingminutes = 1;
        private readonly AlvedorJobFactory _factory;
        private IScheduler _scheduler;

        public AlvedorJobManager(AlvedorJobFactory factory)
        {
            _factory = factory;
        }

        public async Task<int> StartJobs()
        {
            ISchedulerFactory schedulerFactory = new StdSchedulerFactory();
            this._scheduler = await schedulerFactory.GetScheduler().ConfigureAwait(continueOnCapturedContext: false);
            this._scheduler.JobFactory = _factory;
            IJobDetail updateJob = JobBuilder.Create<AlvedorServiceUpdateJob>().Build();
            ITrigger triggerUpdateNow = TriggerBuilder.Create().StartAt(DateTimeOffset.Now.AddMinutes(Waitingminutes)).ForJob(updateJob)
                .Build();
            Random random = new Random();
            // Next's upper bound is exclusive, so hour is 0–2 and minute 0–58; for example hour 1
            // and minute 30 give a daily firing at 2:30.
            int hour = random.Next(0, 3);
            int minute = random.Next(0, 59);
            int updateHour = hour + 1;
            ServiceLogger.Info($"Nightly UpdateJob will be fired at {updateHour}:{minute}");
            ITrigger triggerUpdateNight = TriggerBuilder.Create().WithSchedule(CronScheduleBuilder.DailyAtHourAndMinute(updateHour, minute))
                .StartNow().ForJob(updateJob).Build();
            Dictionary<IJobDetail, IReadOnlyCollection<ITrigger>> triggersAndJobs = new Dictionary<IJobDetail, IReadOnlyCollection<ITrigger>>();
            triggersAndJobs.Add(updateJob, new HashSet<ITrigger>(new ITrigger[2]
            {
                triggerUpdateNow,
                triggerUpdateNight
            }));
            ServiceLogger.Info("AutoUpdater is activated");
            // Both triggers share one job detail, and passing false means existing jobs or
            // triggers with the same keys are not replaced.
            await this._scheduler.ScheduleJobs(triggersAndJobs, false).ConfigureAwait(continueOnCapturedContext: false);
            await this._scheduler.Start().ConfigureAwait(continueOnCapturedContext: false);
            return 0;
        }
    }
}
