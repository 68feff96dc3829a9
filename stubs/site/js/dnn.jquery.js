/* Host example: a plain stand-in for the host's (DotNetNuke's) dnnPanels and dnnTabs jQuery
   plugins: panels that open and close on their heads, and tabs that show one panel at a time. */
(function ($) {
    $.fn.dnnPanels = function (options) {
        var o = $.extend({ clickToToggleSelector: 'h2.dnnFormSectionHead a', sectionHeadSelector: '.dnnFormSectionHead', regionToToggleSelector: 'fieldset' }, options);
        return this.each(function () {
            $(this).find(o.clickToToggleSelector).unbind('click.dnnPanels').bind('click.dnnPanels', function (e) {
                e.preventDefault();
                var open = $(this).toggleClass('dnnSectionExpanded').hasClass('dnnSectionExpanded');
                $(this).closest(o.sectionHeadSelector).next(o.regionToToggleSelector).toggle(open);
            }).addClass('dnnSectionExpanded');
        });
    };
    $.fn.dnnTabs = function () {
        return this.each(function () {
            var links = $(this).find('> ul li a');
            function show(link) {
                links.each(function () {
                    $(this).parent().toggleClass('dnnTabActive', this === link);
                    $($(this).attr('href')).toggle(this === link);
                });
            }
            links.unbind('click.dnnTabs').bind('click.dnnTabs', function (e) { e.preventDefault(); show(this); });
            show(links[0]);
        });
    };
}(jQuery));
