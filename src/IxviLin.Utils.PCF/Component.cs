using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using IxviLin.Utils.PCF.Enums;
using IxviLin.Utils.PCF.Extensions;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;

namespace IxviLin.Utils.PCF
{
    /// <summary>
    /// Isometric data from 1 PCF line, so assuming a component, can be empty
    /// </summary>
    internal class Component
    {
        #region Private Fields
        /// <summary>
        /// Fields are kept beside the properties so that SetPoint4D and TryDouble can take them by
        /// ref.
        /// </summary>
        private bool _skip;
        private bool _isBend;
        private bool _isBranchOnly;
        private double _bendRadius;
        private Point3D _branchPoint1;
        private Point3D _branchPoint2;
        private Point3D _centrePoint1;
        private Point3D _centrePoint2;
        private Point3D _endPoint1;
        private Point3D _endPoint2;
        private double _length;
        private double _branchPoint1Diam;
        private double _branchPoint2Diam;
        private double _centrePoint1Diam;
        private double _centrePoint2Diam;
        private double _endPoint1Diam;
        private double _endPoint2Diam;
        // Used to organise the PCF to follow pipe lines from END-POINT1 to END-POINT2
        private Point3D _head;
        private double _diamH;
        private Point3D _tail;
        private double _diamT;
        #endregion

        #region Internal Properties
        internal string Type { get; private set; }
        internal string SubType { get; set; }
        internal string SKey { get; private set; }
        internal string ComponentId { get; private set; }
        internal string MaterialId { get; private set; }
        internal Point3D EndPoint1 => _endPoint1;
        internal double EndPoint1Diam => _endPoint1Diam;
        internal Point3D EndPoint2 => _endPoint2;
        internal double EndPoint2Diam => _endPoint2Diam;
        internal Point3D CentrePoint1 => _centrePoint1;
        internal Point3D CentrePoint2 => _centrePoint2;
        internal Point3D BranchPoint1 => _branchPoint1;
        internal Point3D BranchPoint2 => _branchPoint2;
        internal double BendRadius => _bendRadius;
        internal Guid ID { get; private set; }
        internal int Position { get; set; }
        internal bool Skip { get => _skip; private set => _skip = value; }
        internal bool IsBend { get => _isBend; private set => _isBend = value; }
        internal bool IsBranchOnly { get => _isBranchOnly; private set => _isBranchOnly = value; }
        internal double Length => _length;
        internal Point3D Head => _head;
        internal Point3D Tail => _tail;
        internal double HeadDiam => _diamH;
        internal double TailDiam => _diamT;
        internal NameValueCollection Attributes { get; private set; }
        #endregion

        #region Constructor for Components (Primary only)
        internal Component(string type)
        {
            ID = Guid.NewGuid();
            Type = type;
            // A type that is not a known keyword is skipped before MustIgnore is consulted;
            // SkipReason repeats this same order.
            Skip = !Keywords.HasValue(type);
            if (!Skip)
                Skip = MustIgnore(type) != Enums.SkipReason.DoNotSkip;
            // Bend and branch-only flags come from the type alone, so they are fixed at
            // construction; the subtype constructor can only widen IsBranchOnly.
            IsBend = Type.In("BEND", "ELBOW");
            IsBranchOnly = Type.In("OLET", "TEE-SET-ON", "TEE-STUB", "TEE-BRANCH");
            Attributes = new NameValueCollection();
            // -1 marks a missing or unparsable bend radius, and AddAttribute restores it on parse
            // failure.
            _bendRadius = -1;
            _branchPoint1 = null;
            _branchPoint2 = null;
            _centrePoint1 = null;
            _centrePoint2 = null;
            _endPoint1 = null;
            _endPoint2 = null;
            _length = 0;
            Position = -1;
        }
        internal Component(string type, string subtype)
            : this(type)
        {
            SubType = subtype;
            // A split-off tee branch counts as branch-only, so GetComponentLength measures it from
            // centre to branch point.
            IsBranchOnly = IsBranchOnly || SubType.In("TEE-BRANCH");
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Text for interface as to why skipped
        /// </summary>
        /// <returns></returns>
        internal string SkipReason()
        {
            if (!Skip) return null;
            if (!Keywords.HasValue(Type)) return "Unknown type";
            SkipReason reason = MustIgnore(Type);
            switch (reason)
            {
                case Enums.SkipReason.Irrelevant:
                    return "Irrelevant";
                case Enums.SkipReason.Impossible:
                    return "Impossible";
                case Enums.SkipReason.Unknown:
                    return "Unknown type";
                // Cast 0 is kept separate so an unset enum value gets readable text instead of its
                // numeric name.
                case 0:
                    return "Reason unknown";
                default:
                    return reason.ToString();
            }
        }

        /// <summary>
        /// Keep some important attibutes separately, make key entries stronger types
        /// </summary>
        /// <param name="keyword"></param>
        /// <param name="values"></param>
        /// <returns></returns>
        internal bool AddAttribute(string keyword, string values)
        {
            // The raw attribute is always stored, even for recognised keys, because AsText and the
            // split methods rebuild output from Attributes alone.
            Attributes.Add(keyword, values);
            switch (keyword)
            {
                case "SKEY":
                    SKey = values;
                    break;
                case "COMPONENT-IDENTIFIER":
                    ComponentId = values;
                    break;
                case "MATERIAL-IDENTIFIER":
                    MaterialId = values;
                    break;
                case "BEND-RADIUS":
                    if (!TryDouble(values, out _bendRadius))
                        _bendRadius = -1;
                    break;
                case "END-POINT":
                    // PIPE and BRANCH1 use only END-POINT1, other types usually END-POINT2
                    if (!SetPoint4D(values, "E1", ref _endPoint1, ref _endPoint1Diam))
                        SetPoint4D(values, "E2", ref _endPoint2, ref _endPoint2Diam);
                    break;
                case "CENTRE-POINT":
                    // ELBOWS use END-POINT1 and CENTRE-POINT, BRANCH2 uses all three
                    if (!SetPoint4D(values, "C1", ref _centrePoint1, ref _centrePoint1Diam))
                        SetPoint4D(values, "C2", ref _centrePoint2, ref _centrePoint2Diam);
                    break;
                case "BRANCH1-POINT":
                    SetPoint4D(values, "B1", ref _branchPoint1, ref _branchPoint1Diam);
                    break;
                case "BRANCH2-POINT":
                    SetPoint4D(values, "B2", ref _branchPoint2, ref _branchPoint2Diam);
                    break;
            }
            // Length, Head and Tail are recomputed after every attribute, so they reflect
            // whichever points have arrived so far.
            _length = GetComponentLength();     // Unless BRANCH2
            return true;
        }

        /// <summary>
        /// Checks that the component has a type and, where needed, an SKEY
        /// </summary>
        /// <returns></returns>
        internal bool IsValid()
        {
            if (string.IsNullOrEmpty(Type)) return false;   // every line should have one
            // PIPE, BOLT and GASKET lines are allowed without an SKEY; every other type needs one.
            if (string.IsNullOrEmpty(SKey) && !Type.In("PIPE", "BOLT", "GASKET")) return false;
            return true;
        }

        /// <summary>
        /// Swap Head and Tail
        /// </summary>
        internal void Flip()
        {
            // Only Head and Tail with their diameters swap; EndPoint1 and EndPoint2 stay as read.
            Point3D tempP = _head;
            _head = _tail;
            _tail = tempP;
            double tempD = _diamH;
            _diamH = _diamT;
            _diamT = tempD;
        }

        /// <summary>
        /// Split Component and keep new component part of tree. 
        /// </summary>
        /// <param name="splitPoint"></param>
        /// <returns></returns>
        internal Component SplitPipe(Point3D splitPoint)
        {
            if (Type != "PIPE") return null;
            SubType = "TEE-RUN";
            // create a new attribute to insert into new component
            double length = Calc.Length(_endPoint1, splitPoint);
            double diam = _endPoint1Diam - (_endPoint1Diam - _endPoint2Diam) * length / Length;
            // Numbers are formatted with the current culture, but TryDouble parses with the
            // invariant culture, so the text is read back through DecimalPoint.
            string newEndPoint = splitPoint.X.ToString() + " " + splitPoint.Y.ToString() + " " + splitPoint.Z.ToString() + " " + diam.ToString();
            bool first = true;
            // The new piece repeats every attribute except the first END-POINT, which becomes the
            // split point. It therefore runs from the split point to the old E2.
            Component newComponent = new Component(this.Type, "TEE-RUN");
            for (int i = 0; i < Attributes.Keys.Count; i++)
            {
                string keyword = Attributes.GetKey(i);
                string[] values = Attributes.GetValues(keyword);
                if (values != null)
                    foreach (string value in values)
                        if (keyword == "END-POINT" & first)
                        {
                            newComponent.AddAttribute(keyword, newEndPoint);    // both end at split point
                            first = false;
                        }
                        else
                            newComponent.AddAttribute(keyword, value);
            }
            // reset this end point to split point and complete Pipe removal
            SetPoint3D(newEndPoint, "E2", ref _endPoint2);
            string[] endPoints = Attributes.GetValues("END-POINT");
            if (endPoints != null && endPoints.Length > 1)
            {
                Attributes.Set("END-POINT", endPoints[0]);
                Attributes.Add("END-POINT", newEndPoint);
                for (int i = 2; i < endPoints.Length; i++)
                    Attributes.Add("END-POINT", endPoints[i]);
            }
            // SetPoint3D sets no diameter, so the diameter is copied in by hand and the length
            // recomputed afterwards.
            _endPoint2Diam = diam;
            _length = GetComponentLength();
            return newComponent;
        }

        /// <summary>
        /// Split a Tee into two run halves and a branch
        /// </summary>
        /// <returns></returns>
        internal Component[] SplitTee()
        {
            if (Type != "TEE") return null;
            // new components must be cross link P first and then B child link
            Component runHalfO = new Component("TEE", "TEE-RUN");
            Component runHalfC = new Component("TEE", "TEE-RUN");
            Component branch = new Component("TEE", "TEE-BRANCH");
            bool first = true;
            for (int i = 0; i < Attributes.Keys.Count; i++)
            {
                string keyword = Attributes.GetKey(i);
                string[] values = Attributes.GetValues(keyword);
                if (values != null)
                    foreach (string value in values)
                        if (keyword == "END-POINT")
                        {
                            if (first)
                            {
                                runHalfO.AddAttribute(keyword, value);
                                first = false;
                            }
                            else
                                runHalfC.AddAttribute(keyword, value);
                        }
                        else if (keyword == "CENTRE-POINT")
                        {
                            runHalfO.AddAttribute("END-POINT", value);
                            runHalfC.AddAttribute("END-POINT", value);
                            branch.AddAttribute("CENTRE-POINT", value);
                        }
                        else if (keyword == "BRANCH1-POINT")
                        {
                            branch.AddAttribute("BRANCH1-POINT", value);
                        }
                        else
                        {
                            // Any other attribute, SKEY included, is copied to all three parts so
                            // each stays valid on its own.
                            runHalfO.AddAttribute(keyword, value);
                            runHalfC.AddAttribute(keyword, value);
                            branch.AddAttribute(keyword, value);
                        }
            }
            return new Component[] { runHalfO, runHalfC, branch };
        }

        /// <summary>
        /// Emits the type line and then one indented "keyword&lt;tab&gt;value" line per stored
        /// value, in insertion order. It returns null if any key has no values.
        /// </summary>
        internal List<string> AsText()
        {
            List<string> items = new List<string> { Type };
            for (int i = 0; i < Attributes.Keys.Count; i++)
            {
                string keyword = Attributes.GetKey(i);
                string[] values = Attributes.GetValues(keyword);
                if (values == null) return null;
                foreach (string value in values)
                    items.Add("    " + keyword + "\t" + value);
            }
            return items;
        }
        #endregion

        #region Private Methods
        // Private parsing 
        private static SkipReason MustIgnore(string type)
        {
            // BOLT is ignored as irrelevant and BEND-TEED as impossible; every other known type is
            // kept.
            if (type == "BOLT")
                return Enums.SkipReason.Irrelevant;
            if (type == "BEND-TEED")
                return Enums.SkipReason.Impossible; // PCF data is silent on it
            return Enums.SkipReason.DoNotSkip;
        }

        /// <summary>
        /// Assign a start or end coordinate and skip spaces efficiently
        /// </summary>
        /// <param name="raw">text with spaces</param>
        /// <param name="label">string to arrive at new Point3D</param>
        /// <param name="point">find and replace instance</param>
        private static void SetPoint3D(string raw, string label, ref Point3D point)
        {
            double x, y, z;
            string tX = raw.GetWord(0);                                         // 1st
            // Any missing or unparsable coordinate leaves the point unchanged, with no partial
            // update.
            if (String.IsNullOrEmpty(tX)) return;
            if (!TryDouble(tX, out x)) return;
            string tY = raw.GetWord(1);                                         // 2nd
            if (String.IsNullOrEmpty(tY)) return;
            if (!TryDouble(tY, out y)) return;
            string tZ = raw.GetWord(2);                                         // 3rd
            if (String.IsNullOrEmpty(tZ)) return;
            if (!TryDouble(tZ, out z)) return;
            point = new Point3D(x, y, z) { Label = label };
        }
        /// <summary>
        /// Assign a start or end coordinate and skip spaces efficiently
        /// </summary>
        /// <param name="point">Test for existing value</param>
        /// <param name="raw">text with spaces</param>
        /// <param name="label">string to arrive at new Point3D</param>
        private static bool SetPoint4D(string raw, string label, ref Point3D point, ref double diam)
        {
            // A point that is already set is never overwritten. Returning false here is what
            // routes a second END-POINT or CENTRE-POINT to its second slot.
            if (point != null) return false;
            double x, y, z, quad;
            string tX = raw.GetWord(0);                                                     // 1st
            if (String.IsNullOrEmpty(tX)) return false;
            if (!TryDouble(tX, out x)) return false;
            string tY = raw.GetWord(1);                                                     // 2nd
            if (String.IsNullOrEmpty(tY)) return false;
            if (!TryDouble(tY, out y)) return false;
            string tZ = raw.GetWord(2);                                                     // 3rd
            if (String.IsNullOrEmpty(tZ)) return false;
            if (!TryDouble(tZ, out z)) return false;
            // The point is assigned before the diameter is parsed, so a bad fourth word still
            // leaves the point set while the method reports false.
            point = new Point3D(x, y, z) { Label = label };
            string tQ = raw.GetWord(3);                                                     // 4th
            // A missing fourth word gives a diameter of 0.
            if (String.IsNullOrEmpty(tQ)) tQ = "0";                                         // supplanted by NOMINAL-DIAMETER where zero assumed
            if (!TryDouble(tQ, out quad)) return false;
            diam = quad;
            return true;
        }

        /// <summary>
        /// String to Double including space to decimal comma for interfrence data
        /// </summary>
        /// <param name="v"></param>
        /// <returns></returns>
        private static bool TryDouble(string v, out double val)
        {
            // DecimalPoint normalises the separator before an invariant-culture parse, so "1,5"
            // and "1.5" read alike.
            return Double.TryParse(v.DecimalPoint(), NumberStyles.Float, NumberFormatInfo.InvariantInfo, out val);
        }

        /// <summary>
        /// Get length from points and, while we are here,
        /// and defines Head and Tail. BRANCH2 unused in preview image, only appears in PCF output
        /// </summary>
        /// <returns></returns>
        private double GetComponentLength()
        {
            // Two end points take precedence; the branch path is used only when E1 or E2 is still
            // missing.
            if (_endPoint1 != null && _endPoint2 != null)
            {
                _head = _endPoint1;
                _diamH = _endPoint1Diam;
                _tail = _endPoint2;
                _diamT = _endPoint2Diam;
                return Calc.Length(_endPoint1, _endPoint2);
            }
            else if (IsBranchOnly && _centrePoint1 != null && _branchPoint1 != null)    // A.K.A TEE!
            {
                // Branches are just reaching out so use a zero length Component 
                _head = _centrePoint1;
                _diamH = _centrePoint1Diam;
                _tail = _branchPoint1;
                _diamT = _branchPoint1Diam;
                // demonstrated as zero length in PCF PIPES
                if (Calc.IsZero(_diamH))
                    _diamH = _diamT;
                return Calc.Length(_centrePoint1, _branchPoint1);
            }
            // Components with too few points so far report length 0 and leave Head and Tail as
            // they were.
            return 0;
        }
        #endregion

    }
}
