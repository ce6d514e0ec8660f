/*
 * Works out where the crosshair sits by measuring the ROI edges against the centre of the full
 * sensor and picking which edge offset feeds each axis from the preview's rotation and flip state.
 * The constructor and UpdateCrosshairSpecs both run the same private Update. Update reads the
 * camera's current preview state, so the two properties hold values only as fresh as the last
 * call. If the rotation is not exactly 0, 90, 180 or 270, neither property is assigned: they keep
 * their previous values, or 0 on construction.
 */
using System.Linq;

namespace GarviRia
{
    public class CrosshairSpecs
    {
        /// <summary>
        /// Holds one of the four edge offsets; under 90 or 270 rotation it takes a horizontal
        /// offset because the displayed axes swap.
        /// </summary>
        public int fullRoiCenterHeight { get; set; }
        public int fullRoiCenterWidth { get; set; }

        /// <summary>
        /// Computes at once, so both properties are set from the camera state as soon as the object
        /// exists.
        /// </summary>
        public CrosshairSpecs(CameraContainer cam)
        {
            Update(cam);
        }

        /// <summary>
        /// Must be called again after the ROI, rotation or flip changes, because the properties are
        /// not recomputed on their own.
        /// </summary>
        public void UpdateCrosshairSpecs(CameraContainer cam)
        {
            Update(cam);
        }

        private void Update(CameraContainer cam)
        {
            bool flipH = cam.preview.FlippedHorizontal;
            bool flipV = cam.preview.FlippedVertical;

            // The ROI values are cast to int, so any fractional part is truncated.
            int roiTop = (int)cam.preview.CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_TOP];
            int roiLeft = (int)cam.preview.CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_LEFT];
            int roiWidth = (int)cam.preview.CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_WIDTH];
            int roiHeight = (int)cam.preview.CurrentRoiRect[(int)Constants.FEATURE_ROI_PARAM_HEIGHT];

            // Offsets of the ROI edges from the centre of the full sensor
            int bottomFromCenter = roiTop + roiHeight - cam.maxRoiHeight / 2;
            // With maxRoiHeight 1000, roiTop 200 and roiHeight 400, bottomFromCenter is
            // 200+400-500 = 100 and topFromCenter is 500-200 = 300. Integer division truncates odd
            // sizes (1001/2 = 500). A value goes negative when the ROI lies wholly on one side of
            // centre; for example, roiTop 600 gives topFromCenter -100.
            int topFromCenter = cam.maxRoiHeight / 2 - roiTop;
            int rightFromCenter = roiLeft + roiWidth - cam.maxRoiWidth / 2;
            int leftFromCenter = cam.maxRoiWidth / 2 - roiLeft;

            // Rotation is compared for exact float equality, so a value such as 89.9 matches no
            // branch.
            if (cam.preview.Rotation == 0f)
            {
                if (!flipH && !flipV)
                {
                    fullRoiCenterHeight = bottomFromCenter;
                    fullRoiCenterWidth = leftFromCenter;
                }
                else if (flipH && !flipV) // Flipped Horizontal
                {
                    fullRoiCenterHeight = bottomFromCenter;
                    fullRoiCenterWidth = rightFromCenter;
                }
                else if (!flipH && flipV) // Flipped Vertical
                {
                    fullRoiCenterHeight = topFromCenter;
                    fullRoiCenterWidth = leftFromCenter;
                }
                else // Flipped Horizontal and Vertical
                {
                    fullRoiCenterHeight = topFromCenter;
                    fullRoiCenterWidth = rightFromCenter;
                }
            }
            else if (cam.preview.Rotation == 90f)
            {
                if (!flipH && !flipV)
                {
                    fullRoiCenterHeight = rightFromCenter;
                    fullRoiCenterWidth = bottomFromCenter;
                }
                else if (flipH && !flipV) // Flipped Horizontal
                {
                    fullRoiCenterHeight = rightFromCenter;
                    fullRoiCenterWidth = topFromCenter;
                }
                else if (!flipH && flipV) // Flipped Vertical
                {
                    fullRoiCenterHeight = leftFromCenter;
                    fullRoiCenterWidth = bottomFromCenter;
                }
                else // Flipped Horizontal and Vertical
                {
                    fullRoiCenterHeight = leftFromCenter;
                    fullRoiCenterWidth = topFromCenter;
                }
            }
            else if (cam.preview.Rotation == 180f)
            {
                // With no flips, 180 degrees picks the opposite edge on both axes compared with 0
                // degrees. Each flip then swaps one axis back.
                if (!flipH && !flipV)
                {
                    fullRoiCenterHeight = topFromCenter;
                    fullRoiCenterWidth = rightFromCenter;
                }
                else if (flipH && !flipV) // Flipped Horizontal
                {
                    fullRoiCenterHeight = topFromCenter;
                    fullRoiCenterWidth = leftFromCenter;
                }
                else if (!flipH && flipV) // Flipped Vertical
                {
                    fullRoiCenterHeight = bottomFromCenter;
                    fullRoiCenterWidth = rightFromCenter;
                }
                else // Flipped Horizontal and Vertical
                {
                    fullRoiCenterHeight = bottomFromCenter;
                    fullRoiCenterWidth = leftFromCenter;
                }
            }
            else if (cam.preview.Rotation == 270f)
            {
                // At 270 degrees the unflipped case uses left and top, the opposite edges from the
                // 90-degree case.
                if (!flipH && !flipV)
                {
                    fullRoiCenterHeight = leftFromCenter;
                    fullRoiCenterWidth = topFromCenter;
                }
                else if (flipH && !flipV) // Flipped Horizontal
                {
                    fullRoiCenterHeight = leftFromCenter;
                    fullRoiCenterWidth = bottomFromCenter;
                }
                else if (!flipH && flipV) // Flipped Vertical
                {
                    fullRoiCenterHeight = rightFromCenter;
                    fullRoiCenterWidth = topFromCenter;
                }
                else // Flipped Horizontal and Vertical
                {
                    fullRoiCenterHeight = rightFromCenter;
                    fullRoiCenterWidth = bottomFromCenter;
                }
            }
        }

    }


}
