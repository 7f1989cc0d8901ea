/*
 * Progress bookkeeping for the import. ProgressBase holds a done/total pair and derives a
 * percentage capped at 100. ProgressConcurrentManager keeps one ProgressBase and one
 * completed/cancelled flag pair per integer id in concurrent dictionaries, so several workers can
 * report at once while a reader asks for per-id or overall percentages. The constructor seeds each
 * id with zero done. UpdateProgress then swaps in a whole new ProgressBase for that id. The
 * event-args classes carry progress, a message and an optional identifier to handlers.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;

namespace BRILAVEL.GENNECT.One.TimeSeries.Import.Model {
    public class ProgressBase {
        public int Percent {
            get {
                // -100 marks the percentage as not yet computed, so the first read computes and
                // caches it. Absolute values are used: done -30 with total 60 gives 50, and done
                // 150 with total 100 is capped at 100. A zero total gives 0.
                if (percent == -100) {
                    long absDone = Math.Abs(Done);
                    long absTotal = Math.Abs(Total);
                    if (absTotal == 0) {
                        percent = 0;
                    } else {
                        percent = (int)Math.Min((absDone * 100.0 / absTotal), 100);
                    }

                    return percent;

                } else {
                    return percent;
                }
            }
        }
        public long Done { private set; get; }
        public long Total { private set; get; }
        private int percent;

        public ProgressBase(long done, long total) {
            // The sentinel is safe to cache against because Done and Total have private setters
            // and never change after construction.
            this.percent = -100;
            this.Total = total;
            this.Done = done;
        }

        /// <summary>
        /// The result is true only when the percentage rose strictly; an equal value gives false.
        /// </summary>
        public bool IsPercentIncreased(int oldPercent) {
            return this.Percent - oldPercent > 0;
        }
    }


    public class ProgressConcurrentManager {
        public ConcurrentDictionary<int, ProgressBase> ProgressRepository { private set; get; }
        public ConcurrentDictionary<int, CompleteCancelStatus> StatusRepository { private set; get; }

        /// <summary>
        /// Each id gets a ProgressBase with zero done and its given total, plus a status with both
        /// flags false. The dictionaries start empty and source keys are unique, so each id is
        /// added once.
        /// </summary>
        public ProgressConcurrentManager(Dictionary<int, long> idTotalRepository) {
            this.ProgressRepository = new ConcurrentDictionary<int, ProgressBase>();
            this.StatusRepository = new ConcurrentDictionary<int, CompleteCancelStatus>();

            foreach (KeyValuePair<int, long> item in idTotalRepository) {
                ProgressBase progress = new ProgressBase(0, item.Value);
                this.ProgressRepository.AddOrUpdate(item.Key, progress, (key, value) => {
                    return value;
                });
                this.StatusRepository.AddOrUpdate(item.Key, new CompleteCancelStatus(), (key, value) => {
                    return value;
                });
            }
        }

        /// <summary>
        /// This adds the passed object for a new id or replaces the stored one, so callers send a
        /// fresh snapshot rather than editing the old one.
        /// </summary>
        public void UpdateProgress(int id, ProgressBase progress) {
            this.ProgressRepository.AddOrUpdate(id, progress, (k, v) => {
                return progress;
            });
        }

        public void UpdateCompletedStatus(int id, bool isCompleted) {
            // For a known id the stored status object is changed in place and kept.
            this.StatusRepository.AddOrUpdate(id, new CompleteCancelStatus(), (k, v) => {
                v.IsCompleted = isCompleted;
                return v;
            });
        }

        public void UpdateCancelledStatus(int id, bool isCancelled) {
            this.StatusRepository.AddOrUpdate(id, new CompleteCancelStatus(), (k, v) => {
                v.IsCanceled = isCancelled;
                return v;
            });
        }

        public void Clear() {
            this.ProgressRepository.Clear();
            this.StatusRepository.Clear();
        }

        /// <summary>
        /// Unlike ProgressBase.Percent, this works on raw values. An unknown id or a zero total
        /// gives 0, and done 25 with total 200 truncates 12.5 to 12.
        /// </summary>
        public int GetPercent(int id) {
            if (!this.ProgressRepository.ContainsKey(id)) {
                return 0;
            }

            ProgressBase progress = this.ProgressRepository[id];
            long total = progress.Total;
            long done = progress.Done;

            if (total == 0) {
                return 0;
            }

            return (int)Math.Min((done * 100.0 / total), 100);
        }

        /// <summary>
        /// The sums run over a live enumeration of the concurrent dictionary, so entries updated
        /// during the loop may be seen either before or after the change.
        /// </summary>
        public void GetDoneTotal(out long done, out long total) {
            done = 0;
            total = 0;
            foreach (KeyValuePair<int, ProgressBase> item in this.ProgressRepository) {
                total = total + item.Value.Total;
                done = done + item.Value.Done;
            }
        }

        /// <summary>
        /// Ids are weighted by their totals. For example, 10 of 20 and 90 of 180 give 100 of 200,
        /// which is 50 rather than an average of per-id percentages.
        /// </summary>
        public int GetTotalPercent() {
            if (this.ProgressRepository.Count == 0) {
                return 0;
            }

            long done, total;

            this.GetDoneTotal(out done, out total);

            if (total == 0) {
                return 0;
            }

            return (int)Math.Min((done * 100.0 / total), 100);
        }

        /// <summary>
        /// An empty repository counts as all completed. One unfinished id stops the scan.
        /// </summary>
        public bool IsAllCompleted() {
            bool isAllCompleted = true;

            foreach (KeyValuePair<int, CompleteCancelStatus> item in this.StatusRepository) {
                if (!item.Value.IsCompleted) {
                    isAllCompleted = false;
                    break;
                }
            }

            return isAllCompleted;
        }

        /// <summary>
        /// An id counts as finished if either of its flags is set. An empty repository again gives
        /// true.
        /// </summary>
        public bool IsAllCancelledOrCompleted() {
            bool isAllCancelledOrCompleted = true;

            foreach (KeyValuePair<int, CompleteCancelStatus> item in this.StatusRepository) {
                if (!item.Value.IsCompleted && !item.Value.IsCanceled) {
                    isAllCancelledOrCompleted = false;
                    break;
                }
            }

            return isAllCancelledOrCompleted;
        }

        /// <summary>
        /// Both flags start false. They are changed only through the manager's update methods,
        /// which edit the stored instance.
        /// </summary>
        public class CompleteCancelStatus {
            public bool IsCompleted { set; get; }
            public bool IsCanceled { set; get; }

            public CompleteCancelStatus() {
                this.IsCompleted = false;
                this.IsCanceled = false;
            }
        }
    }


    public class ProgressEventArgs : EventArgs {
        public ProgressBase Progress { private set; get; }

        /// <summary>
        /// A new ProgressBase is built per event, so its cached percentage belongs to this event
        /// alone.
        /// </summary>
        public ProgressEventArgs(long done, long total) {
            this.Progress = new ProgressBase(done, total);
        }
    }

    public class ProgressWithIdentifierEventArgs : ProgressEventArgs {
        public object Identifier { private set; get; }

        /// <summary>
        /// The identifier tells the handler which source the progress belongs to.
        /// </summary>
        public ProgressWithIdentifierEventArgs(object identifier, long done, long total) : base(done, total) {
            this.Identifier = identifier;
        }
    }

    public class ProgressMessageEventArgs : EventArgs {
        public ProgressBase Progress { private set; get; }
        public string Message { private set; get; }

        /// <summary>
        /// Combines a progress snapshot with a text message for one event.
        /// </summary>
        public ProgressMessageEventArgs(long done, long total, string message) {
            this.Progress = new ProgressBase(done, total);
            this.Message = message;
        }
    }

    public class ProgressMessageWithIdentifierEventArgs : ProgressMessageEventArgs {
        public object Identifier { private set; get; }

        /// <summary>
        /// Adds a source identifier to a progress-with-message event.
        /// </summary>
        public ProgressMessageWithIdentifierEventArgs(object identifier, long done, long total, string message) : base(done, total, message) {
            this.Identifier = identifier;
        }
    }

    public class MessageEventArgs : EventArgs {
        public string Message { private set; get; }

        /// <summary>
        /// Carries a message with no progress value.
        /// </summary>
        public MessageEventArgs(string message) {
            this.Message = message;
        }
    }

    public class MessageWithIdentifierEventArgs : MessageEventArgs {
        public object Identifier { private set; get; }

        /// <summary>
        /// A message tagged with the object it concerns.
        /// </summary>
        public MessageWithIdentifierEventArgs(object identifier, string message) : base(message) {
            this.Identifier = identifier;
        }
    }

}
