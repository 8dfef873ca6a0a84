/*
 * Upgrades an application's XML file to a newer version by replaying a text script of edits.
 * Convert loads the file, reads its first Version element and, when the application version is
 * newer, passes each script line to ApplyChange. ApplyChange keeps only changes whose version lies
 * between the file and application versions and dispatches them by operation name to the protected
 * edit methods. Those methods act on every element with a given tag name and mutate one shared
 * XmlDocument in script order. Subclasses supply CustomConvert and GetDefaultValue, and the result
 * returns as an XDocument without being written back to disk.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using GalviNor.Common.Compatibility.Enums;
using GalviNor.Common.Compatibility.Extensions;

namespace GalviNor.Common.Compatibility
{
    public abstract class CompatibilityService
    {
        /// <summary>
        /// Receives every comma-separated field of the script line, so the change version is at
        /// index 0, the operation name at index 2 and the custom arguments from index 3.
        /// </summary>
        protected abstract void CustomConvert(XmlDocument xmlDoc, string[] parameters);
        /// <summary>
        /// Called by AddProperty and MoveProperty when their flag field parses as true, with the
        /// element name and the name of the child being added.
        /// </summary>
        protected abstract string GetDefaultValue(string element, string property);

        public XDocument Convert(string applicationFilePath, Stream changesFile, string currentVersion)
        {
            var currentDocument = new XmlDocument();
            // A null resolver keeps the load from fetching external DTDs or entities.
            currentDocument.XmlResolver = null;
            currentDocument.Load(applicationFilePath);
            // Null when the file has no Version element; Version.CompareTo(null) returns 1, so
            // such a file counts as older than any application and every change below the
            // application version applies.
            var fileVersion = GetFileVersion(currentDocument);
            // Throws on a malformed string; a single number such as "2" is rejected because
            // Version needs at least major.minor.
            var applicationVersion = new Version(currentVersion);
            // Patching happens only when the application is strictly newer; file 2.1 with
            // application 2.1 returns the loaded document unchanged.
            if (!IsPatchRequired(fileVersion, applicationVersion))
            {
                return currentDocument.ToXDocument();
            }
            // Disposing the reader also closes the caller's stream; lines are applied in stream
            // order, so each change sees the edits of earlier ones.
            using (var reader = new StreamReader(changesFile))
            {
                while (!reader.EndOfStream)
                {
                    var line = reader.ReadLine();
                    if (line == null)
                        continue;
                    // The ';' split is undone in ApplyChange, which rejoins the pieces before
                    // splitting on ','.
                    var informations = line.Split(';');
                    ApplyChange(currentDocument, informations, fileVersion, applicationVersion);
                } 
            }
            return currentDocument.ToXDocument();
        }

        public XDocument Convert(string applicationFilePath, string changesFilePath, string currentVersion)
        {
            var currentDocument = new XmlDocument();
            currentDocument.XmlResolver = null;
            currentDocument.Load(applicationFilePath);
            var fileVersion = GetFileVersion(currentDocument);
            var applicationVersion = new Version(currentVersion);
            if (!IsPatchRequired(fileVersion, applicationVersion))
            {
                return currentDocument.ToXDocument();
            }
            // Reads the whole script at once; each line then follows the same path as in the
            // stream overload.
            foreach (var informations in File.ReadAllLines(changesFilePath).Select(a => a.Split(';')))
            {
                ApplyChange(currentDocument, informations, fileVersion, applicationVersion);
            }
            return currentDocument.ToXDocument();
        }

        /// <summary>
        /// Field 1 is never read here. Example: with file 1.2 and application 1.5, the line
        /// "1.4,x,RenameProperty,Pump,Speed,Rate" is in range, so Speed children of every Pump
        /// become Rate; too few fields throw IndexOutOfRangeException.
        /// </summary>
        private void ApplyChange(XmlDocument xmlDoc, string[] line, Version fileVersion, Version applicationVersion)
        {
            // Joining with an empty separator drops every ';', so semicolons never separate
            // fields.
            var information = string.Join("", line).Split(',');
            var changeVersionString = information[0];
            // Blank lines end up here with an empty first field and are skipped.
            if (string.IsNullOrEmpty(changeVersionString))
                return;
            var changeVersion = new Version(changeVersionString);
            if (!IsApplicableChange(fileVersion, applicationVersion, changeVersion))
                return;
            var operationString = information[2];
            if (operationString == null)
                return;
            // Case-sensitive; an unknown name throws and aborts the conversion, and a numeric
            // string such as "2" also parses, here to Custom.
            var operation = (Operations)Enum.Parse(typeof(Operations), operationString);
            switch (operation)
            {
                case Operations.AddProperty:
                    AddProperty(xmlDoc, information[3], information[4], information[5], information[6]);
                    break;
                case Operations.RenameClass:
                    RenameClass(xmlDoc, information[3], information[4]);
                    break;
                case Operations.RenameProperty:
                    RenameProperty(xmlDoc, information[3], information[4], information[5]);
                    break;
                case Operations.MoveProperty:
                    MoveProperty(xmlDoc, information[3], information[4], information[5], information[6], information[7]);
                    break;
                case Operations.ChangePropertyValue:
                    ChangePropertyValue(xmlDoc, information[3], information[4], information[5]);
                    break;
                case Operations.Custom:
                    CustomConvert(xmlDoc, information);
                    break;
                case Operations.RemoveClass:
                    RemoveClass(xmlDoc, information[3]);
                    break;
                case Operations.RemoveProperty:
                    RemoveProperty(xmlDoc, information[3], information[4]);
                    break;
                default:
                    throw new ArgumentOutOfRangeException();
            }

        }

        /// <summary>
        /// Appends without checking for an existing child of that name, so replaying the same
        /// change adds a duplicate.
        /// </summary>
        protected void AddProperty(XmlDocument currentDocument, string className, string propertyToAdd, string value, string useDefaultValue)
        {
            bool useDefault;
            // Any text other than true, in any letter case, leaves the flag false and the literal
            // value is used.
            bool.TryParse(useDefaultValue, out useDefault);
            foreach (XmlNode item in currentDocument.GetElementsByTagName(className))
            {
                // An element whose only child is non-empty text, such as <Name>Pump</Name>, is
                // treated as a value and skipped; an empty <Pump/> has no children and gets the
                // new child.
                if (item.ChildNodes.Count != 1 || item.FirstChild.NodeType != XmlNodeType.Text || item.FirstChild.InnerText.Equals(string.Empty))
                {
                    // An empty namespace URI makes the new element unqualified even inside a
                    // default namespace.
                    var node = currentDocument.CreateNode("element", propertyToAdd, "");
                    node.InnerText = useDefault ? GetDefaultValue(className, propertyToAdd) : value;
                    item.AppendChild(node);
                }
            }
        }

        protected void ChangePropertyValue(XmlDocument currentDocument,string className, string propertyName, string newValue)
        {
            foreach (var item in currentDocument.GetElementsByTagName(className))
            {
                // A bare name is an XPath child step, so only the first direct child changes;
                // setting InnerText replaces all its content, nested elements included.
                var childElement = ((XmlNode)item).SelectSingleNode(propertyName);
                if (childElement != null)
                {
                    childElement.InnerText = newValue;
                }
            }
        }

        /// <summary>
        /// Copies rather than moves: the source child stays. Only the first fromClass descendant of
        /// each parentClass element is read, and the value goes to every toClass descendant of that
        /// same parent.
        /// </summary>
        protected void MoveProperty(XmlDocument currentDocument, string parentClass, string fromClass, string toClass, string property, string useDefaultValue)
        {
            bool useDefault;
            bool.TryParse(useDefaultValue, out useDefault);
            foreach (var parentElement in currentDocument.GetElementsByTagName(parentClass))
            {
                var element = parentElement as XmlElement;
                var child = element?.GetElementsByTagName(fromClass).Item(0);
                if (child != null)
                {
                    string value;
                    if (useDefault)
                    {
                        value = GetDefaultValue(toClass, property);
                    }
                    else
                    {
                        var valueNode = child.SelectSingleNode(property);
                        // A parent whose fromClass lacks the property gets nothing appended.
                        if (valueNode == null)
                            continue;
                        value = valueNode.InnerText;
                    }
                    foreach (XmlNode item in element.GetElementsByTagName(toClass))
                    {
                        var newNode = currentDocument.CreateNode("element", property, "");
                        newNode.InnerText = value;
                        item.AppendChild(newNode);
                    }
                }
            }
        }

        /// <summary>
        /// Only InnerXml is copied into the new element, so attributes of the old element are not
        /// carried over.
        /// </summary>
        protected void RenameClass(XmlDocument currentDocument, string oldClassName, string newClassName)
        {
            var elements = currentDocument.GetElementsByTagName(oldClassName);
            // One entry per match, so a parent with two old-named children is listed twice and the
            // second loop removes one each time.
            var parents = new List<XmlNode>();
            // The tag list is live, so removal is deferred to the second loop; inserted nodes
            // carry the new name and do not join the list.
            foreach (XmlNode element in elements)
            {
                var parentNode = element.ParentNode;
                if (parentNode == null)
                    continue;
                var classNode = currentDocument.CreateElement(newClassName);
                classNode.InnerXml = element.InnerXml;
                // Inserting before the original keeps the renamed element at its old position
                // among siblings.
                parentNode.InsertBefore(classNode, element);
                parents.Add(parentNode);
            }
            foreach (var parent in parents)
            {
                // Takes the first direct child with the old name, which after the insert is an
                // original still to be removed.
                var node = parent.SelectSingleNode(oldClassName);
                if (node != null)
                    parent.RemoveChild(node);
            }
        }

        protected void RenameProperty(XmlDocument currentDocument, string className, string propertyToRemove, string propertyToAdd)
        {
            foreach (XmlNode item in currentDocument.GetElementsByTagName(className))
            {
                var oldNode = item.SelectSingleNode(propertyToRemove);
                if (oldNode != null)
                {
                    var value = oldNode.InnerText;
                    // Removing then appending moves the renamed property to the last position
                    // among its siblings.
                    item.RemoveChild(oldNode);
                    var newNode = currentDocument.CreateNode("element", propertyToAdd, "");
                    newNode.InnerText = value;
                    item.AppendChild(newNode);
                }
            }
        }

        protected void RemoveClass(XmlDocument currentDocument, string className)
        {
            // Parents are collected into a list before any removal, because removing nodes shrinks
            // the live tag list.
            var parents = currentDocument.GetElementsByTagName(className).Cast<XmlNode>().Select(element => element.ParentNode).ToList();
            foreach (var parent in parents)
            {
                var node = parent.SelectSingleNode(className);
                if (node != null)
                    parent.RemoveChild(node);
            }
        }

        protected void RemoveProperty(XmlDocument currentDocument, string className, string propertyName)
        {
            foreach (XmlNode item in currentDocument.GetElementsByTagName(className))
            {
                // Only a direct child is matched, and only the first one per element.
                var oldNode = item.SelectSingleNode(propertyName);
                if (oldNode != null)
                {
                    item.RemoveChild(oldNode);
                }
            }
        }

        protected Version GetFileVersion(XmlDocument xmlDocument)
        {
            // The first element named Version anywhere in document order; its text must parse as a
            // version.
            var node = xmlDocument.GetElementsByTagName("Version").Item(0);
            return node == null ? null : new Version(node.InnerText);
        }

        protected static bool IsPatchRequired(Version fileVersion, Version applicationVersion)
        {
            return applicationVersion.CompareTo(fileVersion) > 0;
        }

        /// <summary>
        /// True when file &lt;= change &lt; application; with file 1.2 and application 1.5, changes
        /// 1.2 and 1.4 apply while 1.1 and 1.5 do not.
        /// </summary>
        protected static bool IsApplicableChange(Version fileVersion, Version applicationVersion, Version changeVersion)
        {
            var isBelowApplicationVersion = changeVersion.CompareTo(applicationVersion) < 0;
            var comparisonToYetUnappliedVersion = changeVersion.CompareTo(fileVersion);
            var isOverCurrentFileVersion = comparisonToYetUnappliedVersion > 0 || comparisonToYetUnappliedVersion == 0; 
            return isBelowApplicationVersion && isOverCurrentFileVersion;
        }
    }
}
