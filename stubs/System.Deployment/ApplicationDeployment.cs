// Stand-in for ClickOnce's ApplicationDeployment: the program here is never installed by ClickOnce, so it is not network deployed and has no deployment.
using System;

namespace System.Deployment.Application
{
    /// <summary>
    /// The ClickOnce deployment of the running program. This program is started from its folder, not
    /// installed by ClickOnce: IsNetworkDeployed is false and CurrentDeployment is not available.
    /// </summary>
    public sealed class ApplicationDeployment
    {
        private ApplicationDeployment ()
        {
        }

        /// <summary>Whether the program was installed by ClickOnce: never here.</summary>
        public static bool IsNetworkDeployed {
            get { return false; }
        }

        /// <summary>The program's deployment; as with ClickOnce, asking for it when not network deployed fails.</summary>
        public static ApplicationDeployment CurrentDeployment {
            get { throw new InvalidDeploymentException ("アプリケーションは ClickOnce で配置されていません。"); }
        }

        /// <summary>The deployment's data folder.</summary>
        public string DataDirectory {
            get { return AppDomain.CurrentDomain.BaseDirectory; }
        }
    }

    /// <summary>Raised when the program's deployment is asked for but there is none.</summary>
    public class InvalidDeploymentException : SystemException
    {
        public InvalidDeploymentException (string message) : base (message)
        {
        }
    }
}
