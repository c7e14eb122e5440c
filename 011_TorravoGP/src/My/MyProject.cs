/*
 * Gives the application, computer, user, form and web-service objects through static properties of
 * MyProject, each created on first read. Each property passes the read to a
 * ThreadSafeObjectProvider. The provider's [ThreadStatic] field means each thread builds and keeps
 * its own instance. MyForms applies the same idea to two forms. Reading a form property returns
 * the cached form, or creates a new one when the field is null or the form has been disposed.
 * Assigning null disposes the form and clears the field. MyWebServices uses the same create and
 * clear pattern but checks only for null.
 */
namespace Torravo.GP.My
{
    [global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute()]
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "11.0.0.0")]
    internal sealed class MyProject
    {
        /// <summary>
        /// Like the other provider fields, this one gives each thread its own instance, so state
        /// set on the returned object from one thread is not seen from another.
        /// </summary>
        private static readonly ThreadSafeObjectProvider<global::Torravo.GP.My.MyComputer> m_ComputerObjectProvider = new ThreadSafeObjectProvider<global::Torravo.GP.My.MyComputer>();

        private static readonly ThreadSafeObjectProvider<global::Torravo.GP.My.MyApplication> m_AppObjectProvider = new ThreadSafeObjectProvider<global::Torravo.GP.My.MyApplication>();

        private static readonly ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User> m_UserObjectProvider = new ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User>();

        /// <summary>
        /// Unlike the other provider fields this one is not readonly, but it still gives each
        /// thread its own MyForms, so default form instances are per thread too.
        /// </summary>
        private static ThreadSafeObjectProvider<MyForms> m_MyFormsObjectProvider = new ThreadSafeObjectProvider<MyForms>();

        private static readonly ThreadSafeObjectProvider<MyWebServices> m_MyWebServicesObjectProvider = new ThreadSafeObjectProvider<MyWebServices>();

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Computer")]
        internal static global::Torravo.GP.My.MyComputer Computer
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return m_ComputerObjectProvider.GetInstance;
            }
        }

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Application")]
        internal static global::Torravo.GP.My.MyApplication Application
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return m_AppObjectProvider.GetInstance;
            }
        }

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.User")]
        internal static global::Microsoft.VisualBasic.ApplicationServices.User User
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return m_UserObjectProvider.GetInstance;
            }
        }

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Forms")]
        internal static global::Torravo.GP.My.MyProject.MyForms Forms
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                // The first read on a given thread creates a new MyForms whose form fields start
                // null, so a form opened on one thread is not the instance another thread gets
                // here.
                return m_MyFormsObjectProvider.GetInstance;
            }
        }

        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.WebServices")]
        internal static global::Torravo.GP.My.MyProject.MyWebServices WebServices
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return m_MyWebServicesObjectProvider.GetInstance;
            }
        }
        
        /// <summary>
        /// The attribute names the Form base type, the create and dispose method names and the
        /// access path My.MyProject.Forms for the form properties below.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::Microsoft.VisualBasic.MyGroupCollectionAttribute("System.Windows.Forms.Form", "Create__Instance__", "Dispose__Instance__", "My.MyProject.Forms")]
        internal sealed class MyForms
        {

            /// <summary>
            /// Per-thread set of form types whose constructor is running right now; it is null on
            /// each thread until that thread first creates a form, and only its keys are used.
            /// </summary>
            [global::System.ThreadStatic()]
            private static global::System.Collections.Hashtable m_FormBeingCreated;

            /// <summary>
            /// Backing field for the frmAvisoVerba property: null until the first read, and set
            /// back to null when the property is assigned null.
            /// </summary>
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public frmAvisoVerba m_frmAvisoVerba;

            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public mdiPrincipal m_mdiPrincipal;

            /// <summary>
            /// Returns the given form if it is live, and otherwise builds a new T. While it builds,
            /// it records T in m_FormBeingCreated. A constructor that reads its own default
            /// instance then gets an InvalidOperationException instead of endless recursion. A
            /// TargetInvocationException with an inner exception is rethrown as an
            /// InvalidOperationException that carries the inner message.
            /// </summary>
            [global::System.Diagnostics.DebuggerHidden()]
            private static T Create__Instance__<T>(T Instance) where T : global::System.Windows.Forms.Form, new()
            {
                bool SetProjectError(global::System.Exception exception)
                {
                    global::Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(exception);
                    return true;
                }
                if ((object)(Instance) == null || Instance.IsDisposed)
                {
                    if (m_FormBeingCreated != null)
                    {
                        // Seeing T already in the table means T's constructor, directly or
                        // indirectly, asked for T's default instance again on this thread.
                        if (m_FormBeingCreated.ContainsKey(typeof(T)) == true)
                        {
                            throw new global::System.InvalidOperationException(global::Microsoft.VisualBasic.CompilerServices.Utils.GetResourceString("WinForms_RecursiveFormCreate", new string[0]));
                        }
                    }
                    else
                    {
                        m_FormBeingCreated = new global::System.Collections.Hashtable();
                    }
                    // Add would throw on a duplicate key, but the ContainsKey check above has
                    // already thrown for that case.
                    m_FormBeingCreated.Add(typeof(T), null);
                    try
                    {
                        // The new() constraint makes this call the parameterless constructor, and
                        // exceptions thrown inside that constructor can arrive wrapped in
                        // TargetInvocationException.
                        return new T();
                    }
                    catch (global::System.Reflection.TargetInvocationException e) when (SetProjectError(e) && ((global::System.Reflection.TargetInvocationException)e).InnerException != null)
                    {
                        throw new global::System.InvalidOperationException(global::Microsoft.VisualBasic.CompilerServices.Utils.GetResourceString("WinForms_SeeInnerException", new string[] { ((global::System.Reflection.TargetInvocationException)e).InnerException.Message }), ((global::System.Reflection.TargetInvocationException)e).InnerException);
                    }
                    finally
                    {
                        // Removing the key even when construction fails lets a later read try
                        // again. Without it, the next read would wrongly report recursive
                        // creation.
                        m_FormBeingCreated.Remove(typeof(T));
                    }
                }
                else
                {
                    return Instance;
                }
            }

            /// <summary>
            /// Disposes the form and nulls the caller's field through ref, so the next property
            /// read builds a fresh form.
            /// </summary>
            [global::System.Diagnostics.DebuggerHidden()]
            private void Dispose__Instance__<T>(ref T instance) where T : global::System.Windows.Forms.Form
            {
                instance.Dispose();
                instance = null;
            }
            
            [global::System.Diagnostics.DebuggerHidden()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public MyForms()
            {
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override bool Equals(object o)
            {
                return base.Equals(global::System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(o));
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override int GetHashCode()
            {
                return base.GetHashCode();
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            internal new global::System.Type GetType()
            {
                return typeof(global::Torravo.GP.My.MyProject.MyForms);
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override string ToString()
            {
                return base.ToString();
            }

            public frmAvisoVerba frmAvisoVerba
            {
                get
                {
                    this.m_frmAvisoVerba = Create__Instance__(this.m_frmAvisoVerba);
                    return this.m_frmAvisoVerba;
                }
                set
                {
                    // The comparison is by reference. Assigning the current instance, or null
                    // while the field is already null, does nothing. Any other non-null value
                    // throws. Null disposes the form and clears the field.
                    if (value != this.m_frmAvisoVerba)
                    {
                        if (value != null)
                        {
                            throw new global::System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_frmAvisoVerba);
                    }
                }
            }

            public mdiPrincipal mdiPrincipal
            {
                get
                {
                    // The result is written back to the field so that a replacement for a null or
                    // disposed form is cached for later reads.
                    this.m_mdiPrincipal = Create__Instance__(this.m_mdiPrincipal);
                    return this.m_mdiPrincipal;
                }
                set
                {
                    if (value != this.m_mdiPrincipal)
                    {
                        if (value != null)
                        {
                            throw new global::System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_mdiPrincipal);
                    }
                }
            }
        }
        
        /// <summary>
        /// Holds no properties of its own here; only the create, dispose and object overrides are
        /// present.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::Microsoft.VisualBasic.MyGroupCollectionAttribute("System.Web.Services.Protocols.SoapHttpClientProtocol", "Create__Instance__", "Dispose__Instance__", "")]
        internal sealed class MyWebServices
        {
            [global::System.Diagnostics.DebuggerHidden()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override bool Equals(object o)
            {
                return base.Equals(global::System.Runtime.CompilerServices.RuntimeHelpers.GetObjectValue(o));
            }
            
            [global::System.Diagnostics.DebuggerHidden()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override int GetHashCode()
            {
                return base.GetHashCode();
            }
            
            [global::System.Diagnostics.DebuggerHidden()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            internal new global::System.Type GetType()
            {
                return typeof(global::Torravo.GP.My.MyProject.MyWebServices);
            }
            
            [global::System.Diagnostics.DebuggerHidden()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override string ToString()
            {
                return base.ToString();
            }
            
            /// <summary>
            /// Unlike the form version there is no disposed check and no recursion guard; any
            /// non-null instance is returned as is.
            /// </summary>
            [global::System.Diagnostics.DebuggerHidden()]
            private static T Create__Instance__<T>(T instance) where T : new()
            {
                if ((object)(instance) == null)
                {
                    return new T();
                }
                else
                {
                    return instance;
                }
            }
            
            [global::System.Diagnostics.DebuggerHidden()]
            private void Dispose__Instance__<T>(ref T instance)
            {
                // Only resets the caller's variable to default(T) and does not dispose the old
                // object.
                instance = default(T);
            }
            
            [global::System.Diagnostics.DebuggerHidden()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public MyWebServices()
            {
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
        internal sealed class ThreadSafeObjectProvider<T> where T : new()
        {

            /// <summary>
            /// Static and [ThreadStatic], so there is one slot per closed T per thread. For
            /// example, ThreadSafeObjectProvider&lt;MyForms&gt; and
            /// ThreadSafeObjectProvider&lt;MyComputer&gt; have separate slots, and any two provider
            /// objects for the same T share one.
            /// </summary>
            [global::System.ThreadStatic()]
            private static T m_ThreadStaticValue;

            internal T GetInstance
            {
                [global::System.Diagnostics.DebuggerHidden()]
                get
                {
                    // No lock is needed because no other thread can see this slot; the null test
                    // runs on each read and creates at most one T per thread unless the slot is
                    // cleared.
                    if ((object)(m_ThreadStaticValue) == null)
                    {
                        m_ThreadStaticValue = new T();
                    }
                    return m_ThreadStaticValue;
                }
            }
            
            [global::System.Diagnostics.DebuggerHidden()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public ThreadSafeObjectProvider()
            {
            }
        }
    }
}
