/*
 * Turns the pipelines held in the shared PcfData into one ordered run of idents. Process calls its
 * steps in a fixed order and returns as soon as the inherited error flag is set. The steps drop
 * unselected pipelines, optionally remove repeated components, split tees, and split pipes where
 * branches start on them. Then they group component ends by point, pick open ends and tee points
 * as start points, and walk from point to point, flipping and numbering components. GenerateIdents
 * reads the components back by those numbers. Connections, Endpoints and Skipped carry state from
 * one step to the next, so the steps only work in this order.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using IxviLin.Common.Core.Entities;
using IxviLin.Utils.PCF.Enums;

namespace IxviLin.Utils.PCF
{
    public class PcfProcessor : PcfBase
    {
        /// <summary>
        /// Pairs a component type with the reason it was left out of the connection graph; ToString
        /// gives "Type (Reason)".
        /// </summary>
        public struct Pair
        {
            public string Type;
            public string Reason;

            public Pair(string type, string reason)
            {
                this.Type = type;
                this.Reason = reason;
            }

            public override string ToString()
            {
                return $"{Type} ({Reason})";
            }
        }

        /// <summary>
        /// Filled by CollectConnections with each skipped or zero-length component; any entry makes
        /// Process return SuccessSkipped.
        /// </summary>
        public List<Pair> Skipped { get; private set; }
        public List<string> Idents { get; private set; }

        /// <summary>
        /// Start points for the ordering walk: each point shared by exactly one component or by
        /// three, mapped to the one component the walk starts with there.
        /// </summary>
        public Dictionary<Point3D, Guid> Endpoints { get; private set; }
        /// <summary>
        /// Every point where a collected component has its head or tail, with the IDs of all
        /// components ending there; CleanConnections later drops the points that hold a single
        /// component.
        /// </summary>
        public Dictionary<Point3D, List<Guid>> Connections { get; private set; }

        public PcfProcessor(PcfData data) : base(data)
        {
        }

        /// <summary>
        /// Returns ProcessError whatever code the failing step reported; the step's message stays
        /// in the inherited error state.
        /// </summary>
        public Results Process()
        {
            NoError();
            _data.Idents = new List<Ident>();
            Skipped = new List<Pair>();
            Connections = new Dictionary<Point3D, List<Guid>>();

            RemoveUnwantedPipelines();
            if (ErrorOccurred) return Results.ProcessError;

            // Set by PipelineSelector, and false when there was only one pipeline to choose from.
            if (_data.RemoveIdenticalComponents)
            {
                FindRepeated();
                if (ErrorOccurred) return Results.ProcessError;
            }

            HandleStandardTees();
            if (ErrorOccurred) return Results.ProcessError;

            HandleBranchesOnly();
            if (ErrorOccurred) return Results.ProcessError;

            CollectConnections();
            if (ErrorOccurred) return Results.ProcessError;

            CleanConnections();
            if (ErrorOccurred) return Results.ProcessError;

            ReorderComponents();
            if (ErrorOccurred) return Results.ProcessError;

            GenerateIdents();
            if (ErrorOccurred) return Results.ProcessError;

            if (Skipped.Count > 0)
                return Results.SuccessSkipped;
            else
                return Results.Success;
        }

        /// <summary>
        /// Keeps only the pipelines whose Identifier is in SelectedPipelineIDs; reports FindError,
        /// and removes nothing, if nothing is selected or any selected ID matches no pipeline.
        /// </summary>
        private void RemoveUnwantedPipelines()
        {

            if (_data.SelectedPipelineIDs == null || _data.SelectedPipelineIDs.Count < 1)
            {
                Error(Results.FindError, "No selected pipeline(s), nothing to import.", "SelectedPipelineIDs is null or empty");
                return;
            }

            // Make note of found pipelines
            List<Pipeline> selected = new List<Pipeline>();
            // Several pipelines may share an Identifier and all of them are kept; the Contains
            // check stops one pipeline being listed twice when its ID is selected twice.
            foreach (var pString in _data.SelectedPipelineIDs)
            {
                bool hasFound = false;
                foreach (var item in _data.Pipelines)
                {
                    if (item.Identifier == pString)
                    {
                        hasFound = true;
                        if (!selected.Contains(item))
                            selected.Add(item);
                    }
                }
                if (!hasFound)
                {
                    Error(Results.FindError, $"Unable to find selected pipeline '{pString}'", "Identifier not found in list of pipelines");
                    return;
                }
            }

            // Remove all pipelines that haven't been selected
            List<Pipeline> removables = new List<Pipeline>();
            // Removals are collected first because removing from _data.Pipelines while enumerating
            // it would throw.
            foreach (var pipeline in _data.Pipelines)
            {
                if (!selected.Contains(pipeline))
                    removables.Add(pipeline);
            }

            foreach (var removable in removables)
                _data.Pipelines.Remove(removable);

        }

        /// <summary>
        /// Compares every pair of pipelines once, the later one losing the duplicates: for three
        /// pipelines the pairs are (0,1), (0,2) and (1,2).
        /// </summary>
        private void FindRepeated()
        {
            if (_data.Pipelines.Count < 2) return;

            for (int i1 = 0; i1 < _data.Pipelines.Count - 1; i1++)
            {
                for (int i2 = i1 + 1; i2 < _data.Pipelines.Count; i2++)
                {
                    if (Compare(_data.Pipelines[i1], _data.Pipelines[i2]) != Results.Success)
                    {
                        Error(Results.FindError, "Unable to find identical components in multiple pipelines", $"Error comparing pipelines {i1} and {i2}");
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Removes from pipeline2 each non-skipped component whose two end points match those of a
        /// non-skipped component of pipeline1, in either direction; pipeline1 is not changed.
        /// </summary>
        private Results Compare(Pipeline pipeline1, Pipeline pipeline2)
        {
            foreach (var c1 in pipeline1.Components)
            {
                if (c1.Skip) continue;
                // Candidates already have an end at c1.Head, so only c1.Tail still needs matching;
                // the returned list is built fresh, so removing c2 from pipeline2.Components here
                // does not disturb this loop.
                foreach (var c2 in pipeline2.GetComponentsByLocation(c1.Head))
                {
                    if (c1.Tail.Equals(c2.Head) || c1.Tail.Equals(c2.Tail)) // there is no require to compare the opposite pair, because identical components don't need to be ordered flow-wise
                    {
                        pipeline2.Components.Remove(c2);
                    }
                }
            }
            return Results.Success;
        }

        /// <summary>
        /// Replaces each TEE for which SplitTee returns pieces with those pieces; a TEE that gets
        /// null back stays as it is.
        /// </summary>
        private void HandleStandardTees()
        {
            foreach (var pipeline in _data.Pipelines)
            {
                List<Component> newComponents = new List<Component>();
                List<Component> removables = new List<Component>();

                foreach (var component in pipeline.Components)
                {
                    if (component.Type == "TEE")
                    {
                        Component[] tees = component.SplitTee();
                        if (tees != null)
                        {
                            newComponents.AddRange(tees);
                            removables.Add(component);
                        }
                    }
                }

                // Adding and removing happen after the loop, since changing Components while it is
                // enumerated would throw; the pieces are appended to the end of the list.
                pipeline.Components.AddRange(newComponents);
                foreach (var r in removables)
                {
                    pipeline.Components.Remove(r);
                }
            }
        }

        /// <summary>
        /// Marks each branch-only component as TEE-BRANCH and splits, through SplitPipe, the PIPE
        /// its head lies on at that point; the tee handling in CleanConnections and
        /// ReorderComponents looks for that subtype.
        /// </summary>
        private void HandleBranchesOnly()
        {
            foreach (var pipeline in _data.Pipelines)
            {

                Dictionary<Guid, List<Point3D>> locations = new Dictionary<Guid, List<Point3D>>();
                foreach (var component in pipeline.Components)
                {
                    if (component.IsBranchOnly)
                    {
                        component.SubType = "TEE-BRANCH";

                        // Only the branch's Head is tested, and only the first PIPE whose line
                        // contains it records the point.
                        Point3D foundOn = component.Head;
                        foreach (var iPipe in pipeline.Components)
                        {
                            if (iPipe.Type == "PIPE")
                            {
                                if (Calc.IsPointOnLine(foundOn, iPipe.Head, iPipe.Tail))
                                {
                                    if (locations.ContainsKey(iPipe.ID))
                                        locations[iPipe.ID].Add(foundOn);
                                    else
                                        locations.Add(iPipe.ID, new List<Point3D>{ foundOn });
                                    break;
                                }
                            }
                        }
                    }
                }

                // plex holds the original pipe and every piece split off it so far, and each point
                // is split in whichever of them holds it. Example: for branches at p1 and p2, the
                // pipe is split at p1, then p2 is looked up in both the pipe and the new piece.
                foreach (var iLocation in locations)
                {
                    List<Component> plex = new List<Component>{ pipeline.GetComponentById(iLocation.Key) };

                    for (int iValue = 0; iValue < iLocation.Value.Count; iValue++)
                    {
                        Component tmp = null;
                        foreach (var comp in plex)
                        {
                            if (Calc.IsPointOnLine(iLocation.Value[iValue], comp.Head, comp.Tail))
                            {
                                tmp = comp.SplitPipe(iLocation.Value[iValue]);
                                break;
                            }
                        }
                        // A null from SplitPipe, or a point no piece contains, adds nothing.
                        if (tmp != null) plex.Add(tmp);
                    }

                    // The original pipe is already in pipeline.Components, so only the split-off
                    // pieces are appended.
                    plex.Remove(pipeline.GetComponentById(iLocation.Key));
                    pipeline.Components.AddRange(plex);
                }
            }
        }

        /// <summary>
        /// Registers both ends of each component that is neither skipped nor shorter than 0.0001,
        /// and logs the others in Skipped so they never join the connection graph.
        /// </summary>
        private void CollectConnections()
        {
            foreach (var pipeline in _data.Pipelines)
            {
                foreach (var component in pipeline.Components)
                {
                    if (component.Skip)
                    {
                        Skipped.Add(new Pair(component.Type, component.SkipReason()));
                        continue;
                    }
                    if (component.Length < 0.0001)
                    {
                        Skipped.Add(new Pair(component.Type, "Zero length"));
                        continue;
                    }

                    // A null end is not registered.
                    if (component.Head != null)
                        AddToConnections(component.Head, component.ID);
                    if (component.Tail != null)
                        AddToConnections(component.Tail, component.ID);
                }
            }
        }

        private void AddToConnections(Point3D point, Guid id)
        {
            if (Connections.ContainsKey(point))
                Connections[point].Add(id);
            else
                Connections.Add(point, new List<Guid>{ id });
        }

        /// <summary>
        /// A point with one component is an open end and a point with three is a tee; points with
        /// two, or more than three, components are not start points.
        /// </summary>
        private void CleanConnections()
        {
            Endpoints = new Dictionary<Point3D, Guid>();
            foreach (var iConnection in Connections)
            {
                switch (iConnection.Value.Count)
                {
                    case 1:
                        Endpoints.Add(iConnection.Key, iConnection.Value[0]);
                        break;
                    // At a tee the TEE-BRANCH is the start; if neither of the first two IDs is a
                    // branch the third is taken unchecked, so [run, run, branch] and [branch, run,
                    // run] both give the branch.
                    case 3:
                        if (GetAnyComponentById(iConnection.Value[0]).SubType == "TEE-BRANCH")
                            Endpoints.Add(iConnection.Key, iConnection.Value[0]);
                        else if (GetAnyComponentById(iConnection.Value[1]).SubType == "TEE-BRANCH")
                            Endpoints.Add(iConnection.Key, iConnection.Value[1]);
                        else
                            Endpoints.Add(iConnection.Key, iConnection.Value[2]);
                        break;
                }
            }

            // Open ends leave Connections so the walk finds them only through handled, while tee
            // points stay in both dictionaries.
            foreach (var epoint in Endpoints)
            {
                if (Connections[epoint.Key].Count < 2)
                    Connections.Remove(epoint.Key);
            }
        }

        /// <summary>
        /// Numbers components in flow order from 0, starting each walk at the nearest unused start
        /// point and following shared points from tail to head. Numbers run on across walks: walks
        /// of three and two components get 0,1,2 and 3,4.
        /// </summary>
        private void ReorderComponents()
        {
            int position = 0;

            // Tees reached at the end of a walk are also marked here so no later walk starts down
            // the same branch.
            var handled = Endpoints.ToDictionary(point => point.Key, point => false);

            while (true)
            {
                if (TestMode) WriteComponentsList();

                bool searchForNext = true;
                var nearest = GetNearestEndpoint(ref handled);

                if (nearest.Key == null) break;  // no endpoint found, done!

                Component currentComponent = GetAnyComponentById(nearest.Value);
                // Flipping puts Head on the start point, so the walk always continues from Tail.
                if (currentComponent.Tail.Equals(nearest.Key))
                    currentComponent.Flip();
                currentComponent.Position = position;
                do
                {
                    position++;
                    Component nextComponent = null; 

                    if (Connections.ContainsKey(currentComponent.Tail))
                    {
                        switch (Connections[currentComponent.Tail].Count)
                        {
                            // The next component is whichever of the two IDs is not the current
                            // one, flipped so its Head is on the shared point.
                            case 2:
                                Guid id = Connections[currentComponent.Tail][0];
                                if (id.Equals(currentComponent.ID))
                                    id = Connections[currentComponent.Tail][1];
                                nextComponent = GetAnyComponentById(id);
                                // A position of 0 or more means an earlier step of the walk
                                // already numbered this component.
                                if (nextComponent.Position >= 0)
                                {
                                    Error(Results.ReorderError, "Next component in a 2-point connection is already connected.", $"{currentComponent.Type}-{nextComponent.Type} connection at {currentComponent.Tail}");
                                    return;
                                }
                                if (nextComponent.Tail.Equals(currentComponent.Tail))
                                    nextComponent.Flip();
                                break;
                            case 3:
                                // A branch arriving at its tee leaves nextComponent null, which
                                // ends the walk there.
                                if (currentComponent.SubType != "TEE-BRANCH")
                                {
                                    int index1, index2;
                                    // index1 and index2 pick the two IDs other than the current
                                    // component, in list order.
                                    if (Connections[currentComponent.Tail][0] == currentComponent.ID)
                                    {
                                        index1 = 1;
                                        index2 = 2;
                                    }
                                    else if (Connections[currentComponent.Tail][1] == currentComponent.ID)
                                    {
                                        index1 = 0;
                                        index2 = 2;
                                    }
                                    else
                                    {
                                        index1 = 0;
                                        index2 = 1;
                                    }

                                    Component nextRunPos = GetAnyComponentById(Connections[currentComponent.Tail][index1]);
                                    Component nextRunNeg = GetAnyComponentById(Connections[currentComponent.Tail][index2]);
                                    // The walk stays on the run: the one that is not a branch is
                                    // taken, and if neither is a branch the first of the two.
                                    if (nextRunPos.SubType == "TEE-BRANCH")
                                    {
                                        if (nextRunNeg.Tail.Equals(currentComponent.Tail))
                                            nextRunNeg.Flip();

                                        nextComponent = nextRunNeg;
                                    }
                                    else
                                    {
                                        if (nextRunPos.Tail.Equals(currentComponent.Tail))
                                            nextRunPos.Flip();

                                        nextComponent = nextRunPos;
                                    }
                                    if (nextComponent.Position >= 0)
                                    {
                                        Error(Results.ReorderError, "Next run component in a 3-point connection is already connected.", $"{currentComponent.Type}-{nextComponent.Type} connection at {currentComponent.Tail}");
                                        return;
                                    }
                                }
                                break;
                            // Single-component points were removed by CleanConnections, so this
                            // case means four or more components.
                            default:
                                Error(Results.ReorderError, "More than 3 components connected in 1 connection.", "Location: " + currentComponent.Tail);
                                return;
                        }

                        // This happens when a TEE-BRANCH reaches its tee.
                        if (nextComponent == null)
                        {
                            handled[currentComponent.Tail] = true;
                            searchForNext = false;
                        }
                        else
                        {
                            nextComponent.Position = position;
                            currentComponent = nextComponent;
                        }
                    }
                    else if (handled.ContainsKey(currentComponent.Tail))
                    {
                        handled[currentComponent.Tail] = true;  // probably the end-point, no TIE-RUN connection to make
                        searchForNext = false;
                    }
                    else
                    {
                        Error(Results.ReorderError, "Endpoint not in Connections or Endpoints.", $"Position: {position - 1}, Location: {currentComponent.Tail}");
                        return;
                    }
                } while (searchForNext);
            }
        }

        private void Swap(ref Component one, ref Component two)
        {
            Component tmp = one;
            one = two;
            two = tmp;
        }

        /// <summary>
        /// Picks the unhandled start point closest to (0,0,0), the first enumerated winning a tie,
        /// and marks it handled: (1,0,0) at distance 1 beats (3,4,0) at distance 5. Returns a null
        /// key with Guid.Empty once every start point is handled.
        /// </summary>
        private KeyValuePair<Point3D, Guid> GetNearestEndpoint(ref Dictionary<Point3D, bool> handled)
        {
            double nearest = double.MaxValue;
            Point3D nearestPoint = null;
            foreach (var pair in Endpoints)
            {
                if (!handled[pair.Key])
                {
                    var p = pair.Key;
                    double dist = Math.Sqrt(p.X * p.X + p.Y * p.Y + p.Z * p.Z);
                    if (dist < nearest)
                    {
                        nearest = dist;
                        nearestPoint = p;
                    }
                }
            }

            if (nearestPoint != null)
            {
                handled[nearestPoint] = true;
                return new KeyValuePair<Point3D, Guid>(nearestPoint, Endpoints[nearestPoint]);
            }

            return new KeyValuePair<Point3D, Guid>(null, Guid.Empty);
        }

        /// <summary>
        /// Searches pipelines in order and returns the first match, or null;
        /// GetAnyComponentByPosition works the same way by position.
        /// </summary>
        private Component GetAnyComponentById(Guid id)
        {
            Component result = null;
            foreach (var pipeline in _data.Pipelines)
            {
                result = pipeline.GetComponentById(id);
                if (result != null)
                    break;
            }
            return result;
        }

        /// <summary>
        /// In test mode, appends the current positions of every component to TestFile once per
        /// walk; a failed write sets ProcessError, which Process reports after ReorderComponents
        /// finishes.
        /// </summary>
        private void WriteComponentsList()
        {
            if (string.IsNullOrEmpty(TestFile)) return;

            try
            {
                var sw = new System.IO.StreamWriter(TestFile, true);
                foreach (var pipeline in _data.Pipelines)
                {
                    sw.WriteLine("   ---");
                    foreach (var comp in pipeline.Components)
                    {
                        sw.WriteLine("CId={0,2}, E1={1,-31}, E2={2,-31}, Id={3}, Pos={4,2}", comp.ComponentId, comp.EndPoint1, comp.EndPoint2, comp.ID, comp.Position);
                    }
                }
                sw.WriteLine();
                sw.Close();
            }
            catch (Exception ex)
            {
                Error(Results.ProcessError, "Can't write components list", ex.Message);
            }

        }

        /// <summary>
        /// Builds _data.Idents by walking positions upward from the lowest one present, stopping at
        /// the first missing position.
        /// </summary>
        private void GenerateIdents()
        {
            int seq = 0;
            bool isIncrd = false;
            Component current;

            // find first component
            Point3D previousEndpoint = null;
            double previousDiameter = -1.0;

            // count tokens for auto naming
            Dictionary<string, int> counter = new Dictionary<string, int>()
            {
                { PipeType.Pipe.ToString(), 0 },
                { PipeType.Bend.ToString(), 0 },
                { PipeType.Weak.ToString(), 0 },
                { "Comp", 0 }
            };

            // Positions may begin above 0 if the components holding the low numbers are gone, so
            // search until the first one that exists; positions never exceed the component count.
            int count = _data.Pipelines.Sum(p => p.Components.Count);
            // Example: if positions start at 2, the lookups for 0 and 1 return null, the loop
            // stops with seq at 3, and seq-- brings it back to 2.
            do // find first unskipped component
            {
                current = GetAnyComponentByPosition(seq);
                seq++;
            } while (current == null && seq <= count);
            if (current == null)
            {
                Error(Results.ProcessError, "No component to import.", "No component got a position in PcfProcessor.GenerateIdents()");
                return;
            }
            seq--;
            do
            {
                current = GetAnyComponentByPosition(seq);
                seq++;
                // In a do-while, continue goes to the loop condition, so a skipped component is
                // passed over but a missing position ends the loop.
                if (current == null || current.Skip) continue;

                var type = PipeType.Pipe;
                if (current.IsBend)
                    type = PipeType.Bend;

                // A diameter change from the previous tail to this head is stored as
                // DiameterBefore on the next ident.
                if (previousDiameter > 0.0 && !Calc.IsZero(current.HeadDiam - previousDiameter))
                {
                    isIncrd = true;
                }

                // When this head is not where the previous component ended, a Weak ident goes at
                // the previous end point with the previous diameter, and the diameter change is
                // dropped.
                if (previousEndpoint != null && !previousEndpoint.Equals(current.Head))
                {
                    counter["Weak"]++;
                    _data.Idents.Add(new Ident($"{PipeType.Weak}{counter[PipeType.Weak.ToString()]}", PipeType.Weak, previousEndpoint, previousDiameter));
                    isIncrd = false;
                }

                // A bend gives two idents: its start with the bend radius, and a Pipe-type ident
                // marked ^ at CentrePoint1, its diameter the mean of head and tail (100 and 80
                // give 90). The third bend gives Bend3 and Bend^3.
                if (type == PipeType.Bend)
                {
                    counter["Bend"]++;
                    Ident autoStart = new Ident($"{PipeType.Bend}{counter[PipeType.Bend.ToString()]}", type, current.Head, current.HeadDiam, current.BendRadius);
                    var autoEnd = new Ident($"{PipeType.Bend}^{counter[PipeType.Bend.ToString()]}", PipeType.Pipe, current.CentrePoint1, 0.5 * (current.HeadDiam + current.TailDiam));
                    if (isIncrd) autoStart.DiameterBefore = previousDiameter;
                    _data.Idents.AddRange(new Ident[] { autoStart, autoEnd });
                }
                else
                {
                    // Other types are counted per short name, starting at 1 the first time a short
                    // name appears; the head diameter is used when positive, the tail's otherwise.
                    string shortName = Keywords.ShortName(current.Type);
                    if (!counter.ContainsKey(shortName))
                        counter.Add(shortName, 0);
                    counter[shortName]++;

                    Ident autoStart = current.HeadDiam > 0.0 ? new Ident($"{shortName}{counter[shortName]}", type, current.Head, current.HeadDiam) : new Ident($"{shortName}{counter[shortName]}", type, current.Head, current.TailDiam);
                    if (isIncrd) autoStart.DiameterBefore = previousDiameter;
                    _data.Idents.Add(autoStart);
                }

                previousEndpoint = current.Tail;
                previousDiameter = current.TailDiam;
                isIncrd = false;
            } while (current != null);
            // Closes the list with an End ident at the last tail reached.
            _data.Idents.Add(new Ident("End", PipeType.Undefined, previousEndpoint, previousDiameter));

            Idents = IdentList();
        }

        private Component GetAnyComponentByPosition(int pos)
        {
            Component result = null;
            foreach (var pipeline in _data.Pipelines)
            {
                result = pipeline.GetComponentByPosition(pos);
                if (result != null)
                    break;
            }
            return result;
        }

        private List<string> IdentList()
        {
            List<string> result = new List<string>();
            foreach (var ident in _data.Idents)
            {
                result.Add(ident.ToString());
            }
            return result;
        }
    }
}
