/*
 * Raises the Windows Forms handle collector's threshold for device-context handles to
 * Int32.MaxValue through reflection on its non-public types. HDCCollectorFix caches three private
 * FieldInfo objects and subscribes CollectorHandleAdded to the collector's static HandleAdded
 * event. It must be called before the handler can run, because the handler reads those cached
 * fields. On the first "HDC" add, the handler finds the matching HandleType entry, overwrites its
 * threshold and then unsubscribes itself, so the change happens once.
 */
namespace HDCFix
{
    public class clsHDCFix
    {
        /// <summary>
        /// Shared by both methods: written once by HDCCollectorFix, then only read by
        /// CollectorHandleAdded.
        /// </summary>
        private static System.Reflection.FieldInfo FHandleTypes;
        private static System.Reflection.FieldInfo FThreshField;
        private static System.Reflection.FieldInfo FNameField;

        public static void HDCCollectorFix()
        {
            System.Reflection.Assembly LFormsAssembly = typeof(System.Windows.Forms.Form).Assembly;
            
            // Passing true makes GetType throw instead of returning null when a type is absent, so
            // the setup fails at once.
            System.Type LHandleTypeType = LFormsAssembly.GetType("System.HandleCollector+HandleType", true);
            System.Type LHandleCollectorType = LFormsAssembly.GetType("System.HandleCollector", true);
            
            FHandleTypes = LHandleCollectorType.GetField("handleTypes", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
            FThreshField = LHandleTypeType.GetField("threshHold", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
            FNameField = LHandleTypeType.GetField("name", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);

            System.Type LHandleChangeEventHandlerType = LFormsAssembly.GetType("System.HandleChangeEventHandler", true);
            // Binds the private static handler by name; its parameter list must match
            // HandleChangeEventHandler, or CreateDelegate throws.
            System.Delegate LCollectorHandleAddedDelegate = System.Delegate.CreateDelegate(LHandleChangeEventHandlerType, typeof(clsHDCFix), "CollectorHandleAdded");
            
            // GetAddMethod(true) also returns a non-public accessor, so the event is subscribed by
            // invoking the accessor instead of with +=.
            System.Reflection.MethodInfo LAddMethod = LHandleCollectorType.GetEvent("HandleAdded", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public).GetAddMethod(true);
            LAddMethod.Invoke(null, new object[] { LCollectorHandleAddedDelegate });
        }
        
        private static void CollectorHandleAdded(System.String AHandleType, System.IntPtr AHandleValue, System.Int32 ACurrentHandleCount)
        {
            // Adds of any other handle type return at once and leave the subscription in place.
            if (AHandleType == "HDC")
            {
                System.Object DC;
                System.Array LHandleTypesArray;

                lock (typeof(clsHDCFix))
                {
                    LHandleTypesArray = (System.Array)FHandleTypes.GetValue(null);
                    
                    for (int i = 0; i < LHandleTypesArray.Length; i++)
                    {
                        DC = FNameField.GetValue(LHandleTypesArray.GetValue(i));
                        if ((string)DC == "HDC")
                        {
                            // With the threshold at Int32.MaxValue, the HDC count can in practice
                            // never reach it.
                            FThreshField.SetValue(LHandleTypesArray.GetValue(i), System.Int32.MaxValue);
                            
                            System.Reflection.Assembly LFormsAssembly = typeof(System.Windows.Forms.Form).Assembly;
                            System.Type LHandleChangeEventHandlerType = LFormsAssembly.GetType("System.HandleChangeEventHandler", true);
                            
                            System.Type LHandleCollectorType = LFormsAssembly.GetType("System.HandleCollector", true);
                            // A new delegate for the same static method compares equal to the
                            // subscribed one, so the remove accessor finds and drops it.
                            System.Delegate LCollectorHandleAddedDelegate = System.Delegate.CreateDelegate(LHandleChangeEventHandlerType, typeof(clsHDCFix), "CollectorHandleAdded");
                            
                            System.Reflection.MethodInfo LRemoveMethod = LHandleCollectorType.GetEvent("HandleAdded", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public).GetRemoveMethod(true);
                            LRemoveMethod.Invoke(null, new object[] { LCollectorHandleAddedDelegate });
                            
                            // Only the first entry named "HDC" is changed.
                            break;
                        }
                    }
                }
            }
        }
    }
}
