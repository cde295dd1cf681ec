/*
 * Describes what a 3D view shows: a table and column taken from the design functions, an optional
 * group, the units, a display name and the view's title text. The name also serves as the column
 * name when Column searches the design functions' tables. The found column is cached until
 * TableName changes. Setting TableName checks any chosen group against the groups that fit the new
 * table and clears the group when it no longer fits. Groups must be set before GroupName, because
 * GroupName's setter searches them.
 */
using System.Collections.Generic;
using System.Linq;
using IxviLin.Common.Core.Entities;

namespace IxviLin.Common.Visualisation3d.Core.Entities
{
    public class DataDescription
    {       
        private string _measureUnits;
        private string _groupName;
        private string _tableName;
        private string _name;
        private IEnumerable<DesignFunction> _designFunctions;
        private IEnumerable<Group> _groups;
        private Column _column;
        private Group _group;

        public string Name
        {
            get
            {
                // An empty name reads back as the default caption, but Column matches columns
                // against the stored _name, not against this default.
                return string.IsNullOrEmpty(_name) ? "Pipeline graphical representation" : _name;
            }
            set { _name = value; }
        }
        
        /// <summary>
        /// HasColumn reads the cached field, so this is true only after the Column getter has
        /// resolved a column, as TableName's setter does.
        /// </summary>
        public bool CanGroup { get { return HasTable && HasColumn && _column.Table.IsElementOrNode && _groups != null; } }
   
        public bool HasGroup { get { return !string.IsNullOrEmpty(_groupName); } }
        
        public bool HasColumn { get { return _column != null; } }
   
        public bool HasTable { get { return !string.IsNullOrEmpty(_tableName); } }

        public string GroupName 
        { 
            get { return !string.IsNullOrEmpty(_groupName) ? _groupName : "<no group selected>"; }
            set
            {
                // A name that is not found clears the selection. UndisplayableGroup then records
                // whether a non-empty name was refused: "" gives false and an unknown name gives
                // true.
                if (_groups.Any(g => g.LongName == value))
                {
                    _groupName = value;
                    UndisplayableGroup = false;
                }
                else
                {
                    _groupName = null;
                    UndisplayableGroup = !string.IsNullOrEmpty(value);
                }                
            }
        }

        public bool UndisplayableGroup
        {
            get; private set;
        }

        public string TableName
        {
            get { return _tableName; }
            set {
                // A changed table drops the cached column, while setting the same name keeps it.
                if (_tableName != value)
                {
                    _column = null;
                }
                _tableName = value;
                // Group checks run only when a group is chosen; otherwise the column stays
                // unresolved until Column is read.
                if (!string.IsNullOrEmpty(_groupName))
                {
                    if (_column == null && _designFunctions != null)
                    {
                        // Reads the Column getter, which resolves and caches the column for the
                        // new table.
                        _column = Column;
                    }
                    if (!CanGroup)
                    {
                        // Either way this leaves HasGroup false and UndisplayableGroup false.
                        GroupName = "";
                    }
                    else
                    {
                        var groupsForTable = GroupsForTable;
                        // The group is kept only if GroupsForTable for the new column still lists
                        // it by LongName.
                        if (groupsForTable == null || !groupsForTable.Any(k => k.LongName == _groupName))
                        {
                            GroupName = "";
                        }
                    }
                }
            }
        }

        public string GetShortTableName()
        {
            return _tableName;
        }

        public string MeasureUnits {
            // Brackets are added on read, so "mm" reads back as "[mm]" and an unset value gives
            // "[]".
            get { return "[" + _measureUnits + "]"; }
            set { _measureUnits = value; }
        }

        public Column Column
        {
            get
            {
                if (!HasTable)
                {
                    return null;
                }
                if (_column != null)
                {
                    return _column;
                }
                // Returns the first column, in design-function order, that sits in a table named
                // _tableName and whose name equals _name. DesignFunctions must be set before this
                // is reached.
                foreach (var designFunction in _designFunctions)
                {
                    if (designFunction.Tables.Any(t => t.Name == _tableName))
                    {
                        var table = designFunction.Tables.First(t => t.Name == _tableName);
                        if (table.Columns.Any(c => c.Name == _name))
                        {
                            _column = table.Columns.First(c => c.Name == _name);
                            return _column;
                        }
                    }
                }
                // A miss is not cached, so the next read searches again.
                _column = null;
                return null;
            }
            set { _column = value; }
        }

        public Group Group
        {
            get
            {
                if (string.IsNullOrEmpty(_groupName) || _groups == null)
                {
                    return null;
                }
                
                if (_groups.Any(g => g.LongName == _groupName))
                {
                    _group = _groups.First(g => g.LongName == _groupName);
                    return _group;
                }
                return null;
            }
            set
            {
                _group = value;
                // Sets the name directly, without GroupName's check against Groups, and leaves
                // UndisplayableGroup unchanged.
                _groupName = _group == null ? "" : _group.LongName;
            }
        }

        public IEnumerable<DesignFunction> DesignFunctions
        {
            get { return _designFunctions; }
            set { _designFunctions = value; }
        }

        public IEnumerable<object> DesignFunctionsAndDummy
        {
            get
            {
                if (_designFunctions == null)
                {
                    return null;
                }
                var tmp = _designFunctions.ToList<object>();
                // A placeholder from Column.EmptyColumn heads the list, which mixes a column with
                // design functions, hence the object element type.
                tmp.Insert(0, Column.EmptyColumn());
                return tmp;
            }
        }

        public IEnumerable<Group> Groups
        {
            get { return _groups; }
            set
            {
                _groups = value;
                // Reuses the value when it is already an array, so it is not enumerated twice. An
                // empty group is put at the front only when none is present, so setting the same
                // list again adds no second one.
                var groups = _groups as Group[] ?? _groups.ToArray();
                if (!groups.Any(g => g.IsEmptyGroup))
                {
                    var tmp = groups.ToList();
                    tmp.Insert(0, Group.EmptyGroup());
                    _groups = tmp;
                }
            }
        }

        public IEnumerable<Group> GroupsForTable
        {
            get
            {
                if (Column == null)
                {
                    return null;
                }
                // Element tables offer only element-based groups and node tables offer every
                // group; any other table gets only the empty group.
                if (_column.Table.IsElement)
                {
                    return _groups.Where(g => g.IsElementBased);
                }
                if (_column.Table.IsNode)
                {
                    return _groups;
                }
                return _groups.Where(g => g.IsEmptyGroup);
            }
        }

        public override string ToString()
        {
            // The full title needs both a table name and units. For example, table "A", name "B"
            // and units "mm" give: 3D Visualisation of table 'A', 'B' [mm].
            var result = !string.IsNullOrEmpty(_tableName) && !string.IsNullOrEmpty(_measureUnits) ? 
                "3D Visualisation of table '" + _tableName + "', '" + Name + "' [" + _measureUnits + "]" : 
                "3D Schematical pipeline view";
            // Uses the stored group name, so a cleared or refused group adds nothing.
            if (!string.IsNullOrEmpty(_groupName))
            {
                result += " (" + _groupName + ")";
            }
            return result;
        }
    }
}
