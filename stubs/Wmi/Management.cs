// Stand-in for Windows' WMI (System.Management), which Mono does not implement. The instances of
// a WMI class are the lines of a text file named after it (for example Win32_PnPEntity.txt) in
// the working directory, one Name a line; no file, no instances.
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace System.Management {
    public class ManagementClass {
        private readonly string className;

        public ManagementClass(string path) {
            className = path;
        }

        public ManagementObjectCollection GetInstances() {
            string file = className + ".txt";
            IEnumerable<string> names = File.Exists(file) ? File.ReadAllLines(file) : new string[0];
            return new ManagementObjectCollection(names.Where(n => n.Trim().Length > 0).Select(n => new ManagementObject(n)).ToList());
        }
    }

    public class ManagementObjectCollection : IEnumerable {
        private readonly List<ManagementObject> items;

        internal ManagementObjectCollection(List<ManagementObject> items) {
            this.items = items;
        }

        public IEnumerator GetEnumerator() {
            return items.GetEnumerator();
        }
    }

    public class ManagementObject {
        private readonly string name;

        internal ManagementObject(string name) {
            this.name = name;
        }

        public object GetPropertyValue(string propertyName) {
            if (propertyName != "Name") {
                throw new ArgumentException("Not found", "propertyName");
            }
            return name;
        }
    }
}
