namespace Belmeren.dss.Business
{
    /// <summary>
    /// 客先御予定クラスを拡張したメソッドを定義します。
    /// </summary>
    public static class ScheduleExtensions
    {
        /// <summary>
        /// 到着日時が存在するかを判別する。
        /// </summary>
        /// <param name="schedule"></param>
        /// <returns></returns>
        public static bool HasArrival(this Scheduler schedule)
        {
            // A null schedule counts as having no arrival, not as an error; the same holds for the
            // two methods below.
            return schedule?.ArrivalDate != null;
        }
        /// <summary>
        /// 完了日時が存在するかを判別する。
        /// </summary>
        /// <param name="schedule"></param>
        /// <returns></returns>
        public static bool HasFinish(this Scheduler schedule)
        {
            return schedule?.FinishDate != null;
        }
        /// <summary>
        /// 客先御予定が存在するかを判別する。  
        /// </summary>
        /// <param name="schedule"></param>
        /// <returns></returns>
        public static bool HasSchedule(this Scheduler schedule)
        {
            return schedule?.ScheduledDate != null;
        }
    }
}
