/*
 * Gathers fixed numeric codes as public static fields of one internal class: data type codes, fill
 * values, open and create mode flags, size limits, negative error codes, verbosity flags and two
 * COM-style result codes. Callers read them by class name, so no instance is needed. The fields
 * are static but not const, so any code in the assembly can reassign them at run time.
 */
namespace SDProcLib
{
    class Constants
    {
        /// <summary>
        /// Does nothing, since every member is static.
        /// </summary>
        public Constants()
        {

        }

        public static sbyte nc_byte = 1;
        public static sbyte nc_char = 2;
        public static sbyte nc_short = 3;
        public static sbyte nc_int = 4;
        public static sbyte nc_float = 5;
        public static sbyte nc_double = 6;
        /// <summary>
        /// Each alias copies its source value once, when the type is initialized, so later
        /// assignments to nc_byte, nc_short or nc_float do not reach nc_int1, nc_int2 or nc_real.
        /// </summary>
        public static sbyte nc_int1 = nc_byte;
        public static sbyte nc_int2 = nc_short;
        public static sbyte nc_real = nc_float;
        /// <summary>
        /// Each integer fill value sits one above its type's minimum: -127 for sbyte, -32767 for
        /// short and -2147483647 for int.
        /// </summary>
        public static sbyte nc_fill_byte = -127;
        public static sbyte nc_fill_int1 = nc_fill_byte;
        public static sbyte nc_fill_char = 0;
        public static short nc_fill_short = -32767;
        public static short nc_fill_int2 = nc_fill_short;
        public static int nc_fill_int = -2147483647;
        /// <summary>
        /// The float fill value is held as a double, with the same value as nc_fill_double.
        /// </summary>
        public static double nc_fill_float = 9.969209968386869E+36;
        public static double nc_fill_real = nc_fill_float;
        public static double nc_fill_double = 9.969209968386869E+36;
        public static sbyte nc_nowrite = 0;
        public static sbyte nc_write = 1;
        public static sbyte nc_clobber = 0;
        public static sbyte nc_fill = 0;
        /// <summary>
        /// These flags exceed the sbyte limit of 127, so they are declared as short.
        /// </summary>
        public static short nc_nofill = 256;
        public static short nc_lock = 1024;
        public static short nc_share = 2048;
        public static int nc_unlimitied = 0;
        public static sbyte nc_global = (-1);
        public static sbyte nc_max_dims = 100;
        public static short nc_max_attrs = 2000;
        public static short nc_max_vars = 2000;
        public static short nc_max_name = 128;
        public static sbyte nc_max_var_dims = nc_max_dims;
        public static sbyte nc_noerr = 0;
        /// <summary>
        /// The error codes run downward from -33 to -60, and all of them fit in sbyte.
        /// </summary>
        public static sbyte nc_ebadid = (-33);
        public static sbyte nc_eexist = (-35);
        public static sbyte nc_einval = (-36);
        public static sbyte nc_eperm = (-37);
        public static sbyte nc_enotindefine = (-38);
        public static sbyte nc_eindefine = (-39);
        public static sbyte nc_einvalcoords = (-40);
        public static sbyte nc_emaxdims = (-41);
        public static sbyte nc_enameinuse = (-42);
        public static sbyte nc_enotatt = (-43);
        public static sbyte nc_emaxatts = (-44);
        public static sbyte nc_ebadtype = (-45);
        public static sbyte nc_ebaddim = (-46);
        public static sbyte nc_eunlimpos = (-47);
        public static sbyte nc_emaxvars = (-48);
        public static sbyte nc_enotvar = (-49);
        public static sbyte nc_eglobal = (-50);
        public static sbyte nc_enotnc = (-51);
        public static sbyte nc_ests = (-52);
        public static sbyte nc_emaxname = (-53);
        public static sbyte nc_eunlimit = (-54);
        public static sbyte nc_enorecvars = (-55);
        public static sbyte nc_echar = (-56);
        public static sbyte nc_eedge = (-57);
        public static sbyte nc_estride = (-58);
        public static sbyte nc_ebadname = (-59);
        public static sbyte nc_erange = (-60);
        public static sbyte nc_fatal = 1;
        public static sbyte nc_verbose = 2;
        public static int S_OK = 0;
        public static int S_FALSE = 1;
    }
}
