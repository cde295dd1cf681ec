/*
 * Checks a table status string against a sequence of required states using substring tests. Most
 * requirements need a letter to be present (E, D, L, T). Unlocked and NoWarnings need "L" or "W"
 * to be absent. TestedOrSetbackedOrLocked accepts any one of "T", "DS" or "L". The method returns
 * false at the first requirement that is not met, and the "D" and "L" letters match those produced
 * by RequiredDataStatusExtensions.ToKey.
 */
namespace IxviLin.Common.Core.DataTable
{
    using System.Collections.Generic;

    /// <summary>
    /// Checks a table status against required data states.
    /// </summary>
    public class StatusCheck
    {
        /// <summary>
        /// Determines whether the table status fulfills all requirements.
        /// </summary>
        /// <param name="tableStatus">The table status.</param>
        /// <param name="requirements">The required data states.</param>
        /// <returns><c>true</c> if every requirement is fulfilled; otherwise, <c>false</c>.</returns>
        public static bool TableStatusFulfillsRequirements(string tableStatus, IEnumerable<RequiredDataStatus> requirements)
        {
            // A null requirement list counts as no requirements. In that case tableStatus is never
            // read, and the same holds for an empty list.
            if (requirements == null)
            {
                return true;
            }

            foreach (var requirement in requirements)
            {
                // Each test searches for a substring anywhere in the status, so position does not
                // matter. For example, "DL" satisfies Data and Locked but fails Unlocked. Enum
                // values without a case here are skipped and never cause a failure.
                switch (requirement)
                {
                    case RequiredDataStatus.Empty:
                        {
                            if (!tableStatus.Contains("E"))
                            {
                                return false;
                            }

                            break;
                        }
                    case RequiredDataStatus.Data:
                        {
                            if (!tableStatus.Contains("D"))
                            {
                                return false;
                            }

                            break;
                        }
                    // Unlocked has no letter of its own and means only that "L" is absent.
                    case RequiredDataStatus.Unlocked:
                        {
                            if (tableStatus.Contains("L"))
                            {
                                return false;
                            }

                            break;
                        }
                    case RequiredDataStatus.Locked:
                        {
                            if (!tableStatus.Contains("L"))
                            {
                                return false;
                            }

                            break;
                        }
                    case RequiredDataStatus.Tested:
                        {
                            if (!tableStatus.Contains("T"))
                            {
                                return false;
                            }

                            break;
                        }
                    case RequiredDataStatus.NoWarnings:
                        {
                            if (tableStatus.Contains("W"))
                            {
                                return false;
                            }

                            break;
                        }
                    case RequiredDataStatus.TestedOrSetbackedOrLocked:
                        {
                            // "DS" must appear as adjacent characters. For example, "DS" passes on
                            // its own, "D" alone fails, and "DT" passes because of "T".
                            if (!tableStatus.Contains("T") && !tableStatus.Contains("DS") && !tableStatus.Contains("L"))
                            {
                                return false;
                            }

                            break;
                        }
                }
            }

            // Reached only when every requirement in the sequence matched.
            return true;
        }
    }
}
