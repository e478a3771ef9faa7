/*
 * A label that acts as a toolbar button. Its images are looked up from its key with the .icon,
 * .active and .rollover suffixes, and when no .icon image exists it shows the localized key text
 * instead. A nested mouse adapter swaps between these images on hover, press and release. On
 * click, the adapter reflectively calls the handler method resolved in the constructor, passing
 * the button itself. A caller can suppress one click by calling CancelClick after the press,
 * because every press clears that flag.
 */
using System;
using System.Reflection;
using ILOG.J2CsMapping.Reflect;
using net.awt.events;
using net.swing;

namespace valrinex.prochart.control
{
	[Serializable]
	public class BlinkButton : JLabel
	{
		protected internal System.Object eventTarget;
		
		protected internal MethodInfo eventListener;
		
		protected internal System.String key;
		
		protected internal Icon defaultIcon;
		
		protected internal Icon activeIcon;
		
		protected internal Icon rolloverIcon;
		
		protected internal bool active;
		
		/// <summary>
		/// Set by CancelClick and cleared on every mouse press; while it is true, MouseClicked
		/// skips the handler.
		/// </summary>
		protected internal bool clickCanceled;
		
		public BlinkButton(System.String key_0):this(key_0, null, null)
		{
		}
		
		public BlinkButton(System.String key_0, System.Object eventTarget_1, System.String listenerName)
		{
			key = key_0;
			eventTarget = eventTarget_1;
			defaultIcon = Util.GetImage(key_0+".icon");
			if (defaultIcon != null)
			{
				SetIcon(defaultIcon);
				// The active and rollover images are loaded only when a default icon exists, so a
				// text-only button is never activable.
				activeIcon = Util.GetImage(key_0+".active");
				rolloverIcon = Util.GetImage(key_0+".rollover");
			}
			else
			{
				SetText(Strings.GetString(key_0));
			}
			if (listenerName != null)
				eventListener = ILOG.J2CsMapping.Reflect.Helper.GetMethod(eventTarget_1.GetType(), listenerName, new System.Type[] { typeof(BlinkButton) });
			SetOpaque(false);
			System.String tipText = Strings.GetString(key_0+".tooltip");
			// The tooltip is set only when the lookup result differs from the lookup key, e.g. a
			// result equal to "zoom.tooltip" for key "zoom" leaves the button without a tooltip.
			if (!tipText.Equals(key_0+".tooltip"))
				SetToolTipText(tipText);
			RegisterListeners();
		}
		
		protected internal void RegisterListeners()
		{
			AddMouseListener(new AnonymousMouseAdapter(this));
		}
		
		public void CancelClick()
		{
			clickCanceled = true;
		}
		
		public bool IsActive()
		{
			return active;
		}
		
		public void SetActive(bool active_0)
		{
			// Activation is refused silently when no active image exists, while deactivation
			// always goes through.
			if (active_0 && !IsActivable())
				return ;
			
			active = active_0;
			SetIcon((active_0)?activeIcon:defaultIcon);
		}
		
		public virtual bool IsActivable()
		{
			return activeIcon != null;
		}
		
		public Icon GetDefaultIcon()
		{
			return defaultIcon;
		}
		
		/// <summary>
		/// These setters only store the image; the shown icon changes on the next SetActive call or
		/// mouse event.
		/// </summary>
		public void SetDefaultIcon(Icon defaultIcon_0)
		{
			this.defaultIcon = defaultIcon_0;
		}
		
		public Icon GetActiveIcon()
		{
			return activeIcon;
		}
		
		public void SetActiveIcon(Icon activeIcon_0)
		{
			this.activeIcon = activeIcon_0;
		}
		
		public Icon GetRolloverIcon()
		{
			return rolloverIcon;
		}
		
		public void SetRolloverIcon(Icon rolloverIcon_0)
		{
			this.rolloverIcon = rolloverIcon_0;
		}
		
		public sealed class AnonymousMouseAdapter:MouseAdapter
		{
			public override void MouseEntered(MouseEvent e)
			{
                if (this.outer_BlinkButton.rolloverIcon != null)
                {
                    outer_BlinkButton.SetIcon(outer_BlinkButton.rolloverIcon);
                }
			}
			
			public override void MouseExited(MouseEvent e)
			{
                // The active image is restored only while the button is active and an active image
                // is still set, since SetActiveIcon can replace it after activation.
                Icon icon = outer_BlinkButton.defaultIcon;
                if (outer_BlinkButton.active && outer_BlinkButton.IsActivable())
                {
                    icon = outer_BlinkButton.activeIcon;
                }
                outer_BlinkButton.SetIcon(icon);
			}
			
			public override void MousePressed(MouseEvent e)
			{
                // Because the flag is cleared here, CancelClick must be called after the press to
                // suppress the click that follows.
                outer_BlinkButton.clickCanceled = false;
                MouseEntered(e);
			}
			
			public override void MouseReleased(MouseEvent e)
			{
				MouseExited(e);
			}
			
			public override void MouseClicked(MouseEvent e)
			{
				if (outer_BlinkButton.clickCanceled)
					return ;
				if (outer_BlinkButton.eventTarget != null && outer_BlinkButton.eventListener != null)
				{
					ILOG.J2CsMapping.Reflect.Helper.Invoke(outer_BlinkButton.eventListener, outer_BlinkButton.eventTarget, new System.Object[]{outer_BlinkButton});
				}
			}
			
			public AnonymousMouseAdapter(BlinkButton enclosingInstance)
			{
				InitBlock(enclosingInstance);
			}
			private void  InitBlock(BlinkButton enclosingInstance)
			{
				this.outer_BlinkButton = enclosingInstance;
			}
			private BlinkButton outer_BlinkButton;
		}
	}
}
