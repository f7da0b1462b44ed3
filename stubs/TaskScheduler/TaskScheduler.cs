// Stand-in for the wrapper of the Windows task scheduler, with only the members the suite calls.
// Each saved task is a file in the folder named by the environment variable
// TASK_SCHEDULER_FOLDER, else by the app setting TaskSchedulerFolder; a task that exists can't be
// created again; the next run time is worked out from the first trigger; no task is run.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace TaskScheduler
{
    [Flags] public enum TaskFlags { Disabled = 0x4 }
    public enum TaskStatus { Ready, Running, NeverRun, Disabled }
    [Flags] public enum DaysOfTheWeek : short { _Sunday = 0x1, _Monday = 0x2, _Tuesday = 0x4, _Wednesday = 0x8, _Thursday = 0x10, _Friday = 0x20, _Saturday = 0x40 }
    [Flags] public enum MonthsOfTheYear : short { _January = 0x1, _February = 0x2, _March = 0x4, _April = 0x8, _May = 0x10, _June = 0x20, _July = 0x40, _August = 0x80, _September = 0x100, _October = 0x200, _November = 0x400, _December = 0x800 }

    public class ScheduledTasks
    {
        internal static string Folder =>
            Directory.CreateDirectory(Environment.GetEnvironmentVariable("TASK_SCHEDULER_FOLDER") ?? ConfigurationManager.AppSettings["TaskSchedulerFolder"]).FullName;

        public string[] GetTaskNames() => Directory.GetFiles(Folder, "*.job").Select(Path.GetFileName).ToArray();

        public Task OpenTask(string name)
        {
            string file = Path.Combine(Folder, Path.GetFileNameWithoutExtension(name) + ".job");
            return File.Exists(file) ? Task.Load(file) : null;
        }

        public Task CreateTask(string name) =>
            File.Exists(Path.Combine(Folder, name + ".job")) ? throw new ArgumentException("The task " + name + " already exists.") : new Task(name);
    }

    public class Task
    {
        internal Task(string name) { Name = name; }

        public string Name { get; }
        public TaskFlags Flags { get; set; }
        public TriggerList Triggers { get; } = new TriggerList();
        public string Comment { get; set; }
        public string ApplicationName { get; set; }
        public string Creator { get; set; }
        public string WorkingDirectory { get; set; }
        public string AccountName { get; private set; }
        public short IdleWaitDeadlineMinutes { get; set; }
        public short IdleWaitMinutes { get; set; }
        public TimeSpan MaxRunTime { get; set; }
        public ProcessPriorityClass Priority { get; set; }
        /// <summary>
        /// Status, MostRecentRunTime and ExitCode are fixed values here, whereas the Windows task
        /// scheduler reports them from the task's actual runs.
        /// </summary>
        public TaskStatus Status => TaskStatus.NeverRun;
        public DateTime MostRecentRunTime => DateTime.MinValue;
        public int ExitCode => 0;
        /// <summary>
        /// Only the first trigger is used, and a task with no triggers gives DateTime.MinValue,
        /// whereas Windows works out the next run from all of a task's triggers.
        /// </summary>
        public DateTime NextRunTime => Triggers.Count == 0 ? DateTime.MinValue : ((StartableTrigger)Triggers[0]).NextRun(DateTime.Now);

        /// <summary>
        /// The password is ignored here, whereas Windows keeps it with the task so that the task
        /// can run under that account.
        /// </summary>
        public void SetAccountInformation(string accountName, string password) { AccountName = accountName; }

        public void Save()
        {
            // Idle wait times, maximum run time and priority are not written, so a task loaded
            // again has their default values, unlike a Windows task, which keeps them.
            new XElement("Task",
                new XAttribute("name", Name), new XAttribute("flags", (int)Flags),
                new XAttribute("comment", Comment ?? ""), new XAttribute("applicationName", ApplicationName ?? ""),
                new XAttribute("creator", Creator ?? ""), new XAttribute("workingDirectory", WorkingDirectory ?? ""),
                new XAttribute("accountName", AccountName ?? ""),
                Triggers.Select(t => t.ToXml())).Save(Path.Combine(ScheduledTasks.Folder, Name + ".job"));
        }

        internal static Task Load(string file)
        {
            XElement x = XElement.Load(file);
            var task = new Task((string)x.Attribute("name"))
            {
                Flags = (TaskFlags)(int)x.Attribute("flags"), Comment = (string)x.Attribute("comment"),
                ApplicationName = (string)x.Attribute("applicationName"), Creator = (string)x.Attribute("creator"),
                WorkingDirectory = (string)x.Attribute("workingDirectory"), AccountName = (string)x.Attribute("accountName"),
            };
            foreach (XElement t in x.Elements()) task.Triggers.Add(StartableTrigger.FromXml(t));
            return task;
        }
    }

    public class TriggerList : List<Trigger> { }

    public abstract class Trigger
    {
        internal abstract XElement ToXml();
    }

    public abstract class StartableTrigger : Trigger
    {
        protected StartableTrigger(short hour, short minutes) { StartHour = hour; StartMinute = minutes; }

        public short StartHour { get; }
        public short StartMinute { get; }

        /// <summary>Whether the trigger fires on that day.</summary>
        protected abstract bool FiresOn(DateTime day);

        internal DateTime NextRun(DateTime after)
        {
            for (DateTime run = after.Date.AddHours(StartHour).AddMinutes(StartMinute); ; run = run.AddDays(1))
                if (run > after && FiresOn(run)) return run;
        }

        protected string At => string.Format("At {0}:{1:00}", StartHour, StartMinute);

        protected XElement Xml(params object[] content) =>
            new XElement(GetType().Name, new XAttribute("hour", StartHour), new XAttribute("minute", StartMinute), content);

        internal static Trigger FromXml(XElement x)
        {
            short hour = (short)(int)x.Attribute("hour"), minute = (short)(int)x.Attribute("minute");
            switch (x.Name.LocalName)
            {
                case "DailyTrigger": return new DailyTrigger(hour, minute, (short)(int)x.Attribute("days"));
                case "WeeklyTrigger": return new WeeklyTrigger(hour, minute, (DaysOfTheWeek)(int)x.Attribute("weekDays"), (short)(int)x.Attribute("weeks"));
                default: return new MonthlyTrigger(hour, minute, ((string)x.Attribute("days")).Split(',').Select(int.Parse).ToArray(), (MonthsOfTheYear)(int)x.Attribute("months"));
            }
        }
    }

    public class DailyTrigger : StartableTrigger
    {
        public DailyTrigger(short hour, short minutes, short daysInterval) : base(hour, minutes) { DaysInterval = daysInterval; }

        public short DaysInterval { get; }
        /// <summary>
        /// The day interval is ignored, so this trigger fires every day, unlike Windows, which
        /// honours DaysInterval.
        /// </summary>
        protected override bool FiresOn(DateTime day) => true;
        internal override XElement ToXml() => Xml(new XAttribute("days", DaysInterval));
        public override string ToString() => At + (DaysInterval == 1 ? " every day" : " every " + DaysInterval + " days");
    }

    public class WeeklyTrigger : StartableTrigger
    {
        public WeeklyTrigger(short hour, short minutes, DaysOfTheWeek daysOfTheWeek, short weeksInterval) : base(hour, minutes)
        {
            WeekDays = daysOfTheWeek;
            WeeksInterval = weeksInterval;
        }

        public DaysOfTheWeek WeekDays { get; }
        public short WeeksInterval { get; }
        /// <summary>
        /// WeeksInterval is ignored here, so the trigger fires on the chosen weekdays of every
        /// week, unlike Windows, which skips the weeks in between.
        /// </summary>
        protected override bool FiresOn(DateTime day) => (WeekDays & (DaysOfTheWeek)(1 << (int)day.DayOfWeek)) != 0;
        internal override XElement ToXml() => Xml(new XAttribute("weekDays", (int)WeekDays), new XAttribute("weeks", WeeksInterval));
        public override string ToString() =>
            At + " every " + WeekDays.ToString().Replace("_", "") + (WeeksInterval == 1 ? " of every week" : " of every " + WeeksInterval + " weeks");
    }

    public class MonthlyTrigger : StartableTrigger
    {
        private readonly int[] days;
        private readonly MonthsOfTheYear months;

        public MonthlyTrigger(short hour, short minutes, int[] daysOfMonth, MonthsOfTheYear months) : base(hour, minutes)
        {
            days = daysOfMonth;
            this.months = months;
        }

        protected override bool FiresOn(DateTime day) => days.Contains(day.Day) && (months & (MonthsOfTheYear)(1 << (day.Month - 1))) != 0;
        internal override XElement ToXml() => Xml(new XAttribute("days", string.Join(",", days)), new XAttribute("months", (int)months));
        public override string ToString() => At + " on day " + string.Join(", ", days) + " of " + months.ToString().Replace("_", "");
    }
}
